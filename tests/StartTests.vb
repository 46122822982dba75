Imports System.Xml

Public Class StartTests

    <Fact>
    Public Sub StartRepairsTheDefaultMapFillsTheTemplatesCopiesTheInboxAndShowsCapture()
        Fresh()
        Dim doc As New XmlDocument()
        doc.Load(strFileXmlTargetMapList)
        doc.SelectSingleNode("/TargetMaps/TargetMaps[@Default='True']/@FilePath").Value = "stale"
        doc.Save(strFileXmlTargetMapList)
        If Directory.Exists(Templates()) Then Directory.Delete(Templates(), True)
        File.Delete(f_StaticDefaultTargetMap())

        Dim app As F_App = StartApp()

        Assert.Equal(f_StaticDefaultTargetMap(), TargetMaps().Single(Function(m) m.GetAttribute("Default") = "True").GetAttribute("FilePath"))
        Assert.Equal({"Appointment.mmmp", "Default Task.mmmp", "Idea.mmmp", "Meeting.mmmp", "Priority Task.mmmp", "Reminder.mmmp", "To-Do.mmmp"},
                     Directory.GetFiles(Templates()).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal))
        Assert.True(File.Exists(f_StaticDefaultTargetMap()))
        Run(Sub()
                Assert.True(formCapture.Visible)
                Assert.Equal("Task-Q | Ver. " & Version() & " | Waiting: 0", formCapture.Label1.Text)
                Assert.Equal("Default Task.mmmp", formCapture.cboMapPart.Text)
                app.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub StartRestoresOnlyTheDefaultTaskPartAndKeepsAnExistingInbox()
        Fresh()
        If Directory.Exists(Templates()) Then Directory.Delete(Templates(), True)
        Directory.CreateDirectory(Templates())
        File.WriteAllText(f_StaticDefaultTargetMap(), "the user's own tasks")

        Dim app As F_App = StartApp()

        Assert.Equal({"Default Task.mmmp"}, Directory.GetFiles(Templates()).Select(Function(f) Path.GetFileName(f)))
        Assert.Equal("the user's own tasks", File.ReadAllText(f_StaticDefaultTargetMap()))
        Run(Sub() app.Close())
        Directory.Delete(Templates(), True)
        File.Delete(f_StaticDefaultTargetMap())
        Run(Sub() StartApp().Close())
    End Sub

End Class
