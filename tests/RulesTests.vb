Imports Microsoft.Win32

Public Class RulesTests

    <Fact>
    Public Sub CountTasksIsZeroForAMissingUnreadableOrWronglyRootedQueue()
        Fresh()
        Dim counts As New List(Of String)
        Run(Sub()
                Using advanced As New F_Advanced()
                    Dim count As Action = Sub() counts.Add(M_Main.CountTasks() & "," & formCapture.CountTasks() & "," & advanced.CountTasks())
                    File.WriteAllText(strFileXmlTaskQueueList, "<MyTasks><Task /><Task /></MyTasks>")
                    count()
                    File.Delete(strFileXmlTaskQueueList)
                    count()
                    File.WriteAllText(strFileXmlTaskQueueList, "not a queue <")
                    count()
                    File.WriteAllText(strFileXmlTaskQueueList, "<Tasks><Task /></Tasks>")
                    count()
                End Using
            End Sub)
        Assert.Equal({"2,2,2", "0,0,0", "0,0,0", "0,0,0"}, counts)
    End Sub

    <Fact>
    Public Sub TheUserDefinedInboxMapWinsOverTheInstalledOne()
        Fresh()
        Dim settings As String = "HKEY_CURRENT_USER\Software\Olympic\TaskQ\Settings"
        Run(Sub()
                Registry.SetValue(settings, "UserDefinedDefaultTaskInboxMap", "/maps/Mine.mmap")
                Assert.Equal("/maps/Mine.mmap", f_GetDefaultTargetMap())
                Registry.SetValue(settings, "UserDefinedDefaultTaskInboxMap", "")
                Assert.Equal(f_StaticDefaultTargetMap(), f_GetDefaultTargetMap())
            End Sub)
    End Sub

    <Fact>
    Public Sub ClearVariablesResetsTheMapPartToTheOriginalOneAndEmptiesTheTaskFields()
        Fresh()
        Run(Sub()
                strOriginalMapPart = "Meeting.mmmp"
                strNameTaskMapPart = "/maps/Library/Map Parts/Task-Q/Idea.mmmp"
                strTaskDescription = "Old"
                strTaskPriority = "Priority 1"
                boolTaskMilestone = True
                boolClipboardNotes = True
                ClearVariables()
                Assert.Equal("Meeting.mmmp", strNameTaskMapPart)
                Assert.Equal({"", "", "False", "False"}, {strTaskDescription, strTaskPriority, CStr(boolTaskMilestone), CStr(boolClipboardNotes)})
            End Sub)
    End Sub

End Class
