Public Class CaptureTests

    <Fact>
    Public Sub QueueButtonAndEnterEachQueueTheTaskRaiseTheCountAndClearTheText()
        Fresh()
        Dim app As F_App = StartApp()
        Run(Sub()
                Dim capture As F_Capture = formCapture
                capture.cboMapPart.SelectedIndex = capture.cboMapPart.FindString("Idea.mmmp")
                capture.txtTaskDescription.Text = "Call the bank"
                capture.btnAdd.PerformClick()
                Assert.Equal("", capture.txtTaskDescription.Text)
                Assert.EndsWith("Waiting: 1", capture.Label1.Text)
                capture.txtTaskDescription.Text = "Book the room"
                Raise(capture.txtTaskDescription, "OnKeyPress", New KeyPressEventArgs(ChrW(Keys.Enter)))
                Assert.EndsWith("Waiting: 2", capture.Label1.Text)
                Assert.False(capture.btnAdd.Enabled)
                app.Close()
            End Sub)
        Dim tasks = QueuedTasks()
        Assert.Equal({"Call the bank", "Book the room"}, tasks.Select(Function(t) t.GetAttribute("Description")))
        Assert.All(tasks, Sub(t) Assert.Equal("Idea.mmmp", t.GetAttribute("TaskMapPart")))
        Assert.All(tasks, Sub(t) Assert.Equal(f_StaticDefaultTargetMap(), t.GetAttribute("TargetMapPath")))
    End Sub

    <Fact>
    Public Sub QuickCaptureTakesTheClipboardOnlyWhenAskedTo()
        Fresh()
        Dim app As F_App = StartApp()
        Run(Sub()
                Clipboard.SetText("https://example.org/page")
                boolClipboardHyperlink = True
                boolClipboardNotes = True
                formCapture.txtTaskDescription.Text = "With both"
                formCapture.btnAdd.PerformClick()
                boolClipboardHyperlink = False
                boolClipboardNotes = False
                formCapture.txtTaskDescription.Text = "With neither"
                formCapture.btnAdd.PerformClick()
                app.Close()
            End Sub)
        Dim tasks = QueuedTasks()
        Assert.Equal("https://example.org/page", tasks(0).GetAttribute("Url"))
        Assert.Equal("https://example.org/page", tasks(0).GetAttribute("Notes"))
        Assert.Equal("", tasks(1).GetAttribute("Url"))
        Assert.Equal("", tasks(1).GetAttribute("Notes"))
    End Sub

    <Fact>
    Public Sub MapPartListShowsTheTemplateFolderOrTheFallback()
        Fresh()
        Dim app As F_App = StartApp()
        Run(Sub()
                Dim list As ComboBox = formCapture.cboMapPart
                Invoke(formCapture, "InitMapPartList")
                Assert.Equal(7, list.Items.Count)
                Assert.Equal("Default Task.mmmp", list.SelectedItem)
                Directory.Move(Templates(), Templates() & ".away")
                Try
                    Invoke(formCapture, "InitMapPartList")
                    Assert.Equal({"Default Task.mmap"}, list.Items.Cast(Of String)())
                    Assert.Equal(0, list.SelectedIndex)
                Finally
                    Directory.Move(Templates() & ".away", Templates())
                    Invoke(formCapture, "InitMapPartList")
                    app.Close()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub AdvancedOptionsIsRefusedWithoutADescription()
        Fresh()
        Dim app As F_App = StartApp()
        For Each text As String In {"", "Enter Task Text"}
            Dim windows = Answering(Sub()
                                        formCapture.txtTaskDescription.Text = text
                                        ClickLink(formCapture.llAdvancedOptions)
                                    End Sub)
            Assert.Equal("You must enter a Task Description before setting Advanced Options!", MessageText(windows.Single()))
        Next
        Run(Sub() app.Close())
    End Sub

    <Fact>
    Public Sub AdvancedOptionsOpensBesideTheCaptureWindowFilledIn()
        Fresh()
        Dim app As F_App = StartApp()
        Dim opened As New List(Of String)
        Dim look As Action(Of Form) = Sub(window)
                                          Dim advanced = DirectCast(window, F_Advanced)
                                          opened.Add(String.Join("|", advanced.Location.ToString(), advanced.txtTaskName.Text, advanced.lblWaitingTasks.Text,
                                                                 String.Join(",", advanced.cboTargetMap.Items.Cast(Of String)()), advanced.GroupBox5.Enabled))
                                      End Sub
        Run(Sub()
                formCapture.txtTaskDescription.Text = "Earlier"
                formCapture.btnAdd.PerformClick()
                formCapture.Location = New Point(300, 200)
                Application.DoEvents()
                formCapture.txtTaskDescription.Text = "Plan the trip"
                Clipboard.SetText("some notes")
            End Sub)
        Answering(Sub() ClickLink(formCapture.llAdvancedOptions), look)
        Run(Sub() Clipboard.Clear())
        Answering(Sub() ClickLink(formCapture.llAdvancedOptions), look)
        Assert.Equal({"{X=325,Y=225}|Plan the trip|1|Task-Q_Inbox.mmap|True", "{X=325,Y=225}|Plan the trip|1|Task-Q_Inbox.mmap|False"}, opened)
        Run(Sub() app.Close())
    End Sub

    <Fact>
    Public Sub ClosePictureHidesTheWindowKeepingItsTextUntilOpenShowsItAgain()
        Fresh()
        Dim app As F_App = StartApp()
        Run(Sub()
                Dim capture As F_Capture = formCapture
                capture.txtTaskDescription.Text = "half typed"
                Raise(capture.PictureBox1, "OnClick", EventArgs.Empty)
                Assert.False(capture.Visible)
                app.OpenTaskQToolStripMenuItem.PerformClick()
                Assert.Same(capture, formCapture)
                Assert.True(capture.Visible)
                Assert.Equal("half typed", capture.txtTaskDescription.Text)
                app.Close()
            End Sub)
    End Sub

End Class
