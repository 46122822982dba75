Imports Microsoft.Win32

Public Class SettingsTests

    Private Const Settings As String = "HKEY_CURRENT_USER\Software\Olympic\TaskQ\Settings"

    Private Shared Function RunEntry() As Object
        Return Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run").GetValue("SyraRia")
    End Function

    <Fact>
    Public Sub StartOptionsKeepExactlyOneCheckedAndWriteTheRegistryAndTheRunEntry()
        Fresh()
        Dim app As F_App = StartApp()
        Dim states As New List(Of String)
        Dim record As Action(Of F_Settings) = Sub(panel) states.Add(String.Join(",", panel.cbxStartTaskQWithMindManager.Checked, panel.cbxStartTaskQWithWindows.Checked,
                                                                             Registry.GetValue(Settings, "StartTaskQCaptureWithMindManager", Nothing),
                                                                             Registry.GetValue(Settings, "StartTaskQCaptureWithWindows", Nothing),
                                                                             RunEntry() IsNot Nothing, Registry.GetValue(Settings, "PurgeTaskQOnMindManagerStart", Nothing)))
        Dim windows = Answering(Sub() app.tsSettings.PerformClick(),
                                Sub(window)
                                    Dim panel = DirectCast(window, F_Settings)
                                    panel.cbxStartTaskQWithWindows.Checked = True
                                    panel.cbxCheckTasksWhenMindManagerStarts.Checked = True
                                    record(panel)
                                    panel.cbxStartTaskQWithWindows.Checked = False
                                    panel.cbxCheckTasksWhenMindManagerStarts.Checked = False
                                    record(panel)
                                    panel.cbxStartTaskQWithMindManager.Checked = False
                                    record(panel)
                                End Sub)
        Assert.IsType(Of F_Settings)(windows.Single())
        Assert.Equal({"False,True,0,1,True,1", "True,False,1,0,False,0", "False,True,0,1,True,0"}, states)
        Assert.Equal(Application.ExecutablePath, RunEntry())
        Run(Sub() app.Close())
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheQueueAndBrowseMakesTheChosenMapTheInbox()
        Fresh()
        Dim app As F_App = StartApp()
        Dim mine As String = Path.Combine(Path.GetDirectoryName(f_StaticDefaultTargetMap()), "Mine.mmap")
        File.WriteAllText(mine, "")
        Dim messages As New List(Of String)
        Run(Sub()
                formCapture.txtTaskDescription.Text = "To be cleared"
                formCapture.btnAdd.PerformClick()
                strTaskDescription = "Settings"
                Using advanced As New F_Advanced()
                    advanced.Show()
                    Answering(Sub() ClickLink(advanced.llSettings),
                              Sub(window)
                                  Dim panel = DirectCast(window, F_Settings)
                                  messages.AddRange(Answering(Sub() ClickLink(panel.llClearTaskQ)).Select(Function(box) MessageText(box)))
                                  Answering(Sub() panel.btnBrowse.PerformClick(), Sub(dialog) ChooseFile(dialog, mine))
                                  messages.Add(panel.txtDefaultMap.Text)
                                  File.Move(strFileXmlTaskQueueList, strFileXmlTaskQueueList & ".away")
                                  messages.AddRange(Answering(Sub() ClickLink(panel.llClearTaskQ)).Select(Function(box) MessageText(box)))
                                  File.Move(strFileXmlTaskQueueList & ".away", strFileXmlTaskQueueList)
                              End Sub)
                End Using
                app.Close()
            End Sub)
        Assert.Equal({"Task-Q cleared!", "Mine.mmap"}, messages.Take(2))
        Assert.Contains("TaskQueue.xml", messages.Skip(2).Single())
        Assert.Equal(0, M_Main.CountTasks())
        Assert.Equal(mine, Registry.GetValue(Settings, "UserDefinedDefaultTaskInboxMap", Nothing))
        Assert.Equal(mine, f_GetDefaultTargetMap())
    End Sub

End Class
