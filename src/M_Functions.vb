' Reads the desktop application's local library folder from a current-user registry setting and
' builds its map part subfolder path from it.
Imports System
Imports Microsoft.Win32

Module M_Functions

	''' <summary>
	''' Fixed version segment of the registry path that is read.
	''' </summary>
	Private strMindManagerVersion As String = "19"

	Public Function F_MindManagerLibraryPath() As String
		Dim strRegistryLocation As String = ""
		Dim strLocalLibraryDirectory As String = ""

		strRegistryLocation = "Software\Mindjet\MindManager\" + strMindManagerVersion + "\Settings"
		Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey(strRegistryLocation, RegistryKeyPermissionCheck.ReadSubTree)
		strLocalLibraryDirectory = key.GetValue("LocalLibraryDirectory")
		key.Close()

		Return strLocalLibraryDirectory
	End Function

	Public Function F_MindManagerMapPartPath() As String
		Dim strMapPartFolder As String = ""

		strMapPartFolder = "\Map Parts\"
		' The result ends with a backslash, so a library of C:\Lib gives C:\Lib\Map Parts\.
		Return F_MindManagerLibraryPath() & strMapPartFolder

	End Function

End Module
