# make test: installs what the build needs, builds everything and runs the tests under Mono and Xvfb.
# make run:  sets up the installed state in ~/SyraRia and starts the program under Mono.
CONFIG = Debug
APP = src/bin/$(CONFIG)/net48
INSTALLED = stubs/Installed/bin/$(CONFIG)/net48/Installed.exe
USER32 = stubs/user32/bin
TESTS = tests/bin/$(CONFIG)/net48/SyraRia.Tests.dll
XUNIT = $(shell dotnet nuget locals global-packages --list | sed 's/^[^/]*//')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
MONO = MONO_IOMAP=all LD_LIBRARY_PATH=$(CURDIR)/$(USER32) mono
XRUN = $(if $(DISPLAY),,xvfb-run -a -s "-screen 0 1280x1024x24")

.PHONY: deps build test run

deps:
	@command -v mono >/dev/null && command -v xvfb-run >/dev/null && test -f /usr/include/X11/Xlib.h || \
	  (apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y mono-devel xvfb xauth libx11-dev)

build: deps
	mkdir -p $(USER32)
	gcc -shared -fPIC -O2 -Wall -o $(USER32)/libuser32.so stubs/user32/user32.c -lX11
	cp $(USER32)/libuser32.so $(USER32)/libUser32.so
	dotnet build stubs/Installed/Installed.vbproj -c $(CONFIG)
	dotnet build tests/SyraRia.Tests.vbproj -c $(CONFIG)

test: build
	export HOME=$$(mktemp -d) && mono $(INSTALLED) $$HOME/maps && \
	  $(XRUN) env $(MONO) $(XUNIT) $(TESTS) -noshadow -parallel none

run: build
	mono $(INSTALLED) $(HOME)/SyraRia
	$(MONO) $(APP)/SyraRia.exe
