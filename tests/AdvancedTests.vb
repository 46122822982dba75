Imports System.Xml

Public Class AdvancedTests

    Private Shared Function OpenAdvanced(description As String) As F_Advanced
        strTaskDescription = description
        Dim advanced As New F_Advanced()
        advanced.Show()
        Return advanced
    End Function

    Private Shared Function Node(nodes As TreeNodeCollection, text As String) As TreeNode
        Return nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = text)
    End Function

    <Fact>
    Public Sub FieldsNeverTouchedAreQueuedAsNullThenTheCountIsRefreshedAndTheFieldsCleared()
        Fresh()
        Dim app As F_App = StartApp()
        Run(Sub()
                Dim advanced As F_Advanced = OpenAdvanced("Untouched")
                advanced.btnSend.PerformClick()
                Assert.EndsWith("Waiting: 1", formCapture.Label1.Text)
                Assert.Equal("", strTaskDescription)
                Assert.Equal(strOriginalMapPart, strNameTaskMapPart)
                advanced.Dispose()
                app.Close()
            End Sub)
        Dim task As XmlElement = QueuedTasks().Single()
        Assert.Equal("Untouched", task.GetAttribute("Description"))
        For Each name As String In {"Priority", "Progress", "Duration", "DurationUnit", "Milestone", "Resources"}
            Assert.Equal("null", task.GetAttribute(name))
        Next
        Assert.Equal("None", task.GetAttribute("DateType"))
    End Sub

    <Fact>
    Public Sub ChosenFieldsTargetMapAndTreeMapPartAreQueuedAsChosen()
        Fresh()
        Dim other As String = Path.Combine(Path.GetDirectoryName(f_StaticDefaultTargetMap()), "Other.mmap")
        Dim doc As New XmlDocument()
        doc.Load(strFileXmlTargetMapList)
        Dim entry As XmlElement = doc.CreateElement("TargetMaps")
        For Each pair In {({"Name", "Other.mmap"}), ({"FileName", "Other.mmap"}), ({"Default", "False"}), ({"FilePath", other})}
            entry.SetAttribute(pair(0), pair(1))
        Next
        doc.DocumentElement.AppendChild(entry)
        doc.Save(strFileXmlTargetMapList)
        Dim app As F_App = StartApp()
        Dim ideaPath As String = Nothing
        Run(Sub()
                Dim advanced As F_Advanced = OpenAdvanced("Chosen")
                advanced.cboPriority.SelectedIndex = 3
                advanced.cboProgress.SelectedIndex = 5
                advanced.cboDateType.SelectedIndex = 2
                advanced.dtpDate.Value = New Date(2027, 3, 4)
                advanced.nudDuration.Value = 3
                advanced.cboDurationUnit.SelectedIndex = 2
                advanced.cbxMilestone.Checked = True
                advanced.txtResources.Text = "Ann; Bob"
                advanced.cboTargetMap.SelectedIndex = advanced.cboTargetMap.FindStringExact("Other.mmap")
                Dim folder As TreeNode = Node(advanced.TreeView1.Nodes(0).Nodes, "Task-Q")
                folder.Expand()
                Dim idea As TreeNode = Node(folder.Nodes, "Idea.mmmp")
                ideaPath = idea.Tag.ToString()
                advanced.TreeView1.SelectedNode = idea
                advanced.btnSend.PerformClick()
                advanced.Dispose()
                app.Close()
            End Sub)
        Dim task As XmlElement = QueuedTasks().Single()
        Assert.Equal("Priority 3", task.GetAttribute("Priority"))
        Assert.Equal("50 %", task.GetAttribute("Progress"))
        Assert.Equal("Due", task.GetAttribute("DateType"))
        Assert.Equal(New Date(2027, 3, 4).ToShortDateString(), task.GetAttribute("Date"))
        Assert.Equal("3", task.GetAttribute("Duration"))
        Assert.Equal("Day(s)", task.GetAttribute("DurationUnit"))
        Assert.Equal("True", task.GetAttribute("Milestone"))
        Assert.Equal("Ann; Bob", task.GetAttribute("Resources"))
        Assert.Equal(other, task.GetAttribute("TargetMapPath"))
        Assert.Equal(ideaPath, task.GetAttribute("TaskMapPart"))
    End Sub

    <Fact>
    Public Sub ClipboardActionFollowsTheClipboardText()
        Fresh()
        Dim app As F_App = StartApp()
        Run(Sub()
                Clipboard.SetText("www.example.org")
                Using advanced As F_Advanced = OpenAdvanced("Link")
                    Assert.True(advanced.cbxSendHyperlink.Enabled)
                    Assert.False(advanced.cbxSendNotes.Enabled)
                End Using
                Clipboard.SetText("plain notes")
                Using advanced As F_Advanced = OpenAdvanced("Notes")
                    Assert.False(advanced.cbxSendHyperlink.Enabled)
                    Assert.True(advanced.cbxSendNotes.Enabled)
                    Dim preview As String = Nothing
                    Dim windows = Answering(Sub() ClickLink(advanced.llNotesPreview),
                                            Sub(window) preview = DirectCast(window, F_ClipboardPreview).TextBox1.Text)
                    Assert.Equal("plain notes", preview)
                    ClickLink(advanced.llClearClipboard)
                    Assert.Equal("", Clipboard.GetText())
                    Assert.False(advanced.llNotesPreview.Enabled)
                    Assert.False(advanced.llClearClipboard.Enabled)
                End Using
                Using advanced As F_Advanced = OpenAdvanced("Nothing")
                    Assert.False(advanced.cbxSendHyperlink.Enabled)
                    Assert.False(advanced.cbxSendNotes.Enabled)
                End Using
                app.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub MapPartTreeListsFoldersFirstReadsASubfolderOnceAndSetsThePart()
        Fresh()
        Dim app As F_App = StartApp()
        Dim loose As String = strDirectoryMapParts & "Aaa.mmmp"
        Dim late As String = Templates() & "\Late.mmmp"
        File.WriteAllText(loose, "")
        Try
            Run(Sub()
                    Using advanced As F_Advanced = OpenAdvanced("Tree")
                        Dim root As TreeNode = advanced.TreeView1.Nodes(0)
                        Assert.Equal({"Task-Q", "Aaa.mmmp"}, root.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                        Dim folder As TreeNode = root.Nodes(0)
                        Assert.Equal("*", folder.Nodes(0).Text)
                        folder.Expand()
                        Assert.Equal(7, folder.Nodes.Count)
                        File.WriteAllText(late, "")
                        folder.Collapse()
                        folder.Expand()
                        Assert.Equal(7, folder.Nodes.Count)
                        advanced.TreeView1.SelectedNode = folder.Nodes(0)
                        Assert.Equal(folder.Nodes(0).Tag.ToString(), strNameTaskMapPart)
                        advanced.TreeView1.SelectedNode = folder
                        Assert.Equal("Default Task.mmmp", strNameTaskMapPart)
                    End Using
                    app.Close()
                End Sub)
        Finally
            File.Delete(loose)
            File.Delete(late)
        End Try
    End Sub

    <Fact>
    Public Sub TargetMapListAddsRefusesADuplicateChoosesAndRemovesButKeepsTheInbox()
        Fresh()
        Dim app As F_App = StartApp()
        Dim other As String = Path.Combine(Path.GetDirectoryName(f_StaticDefaultTargetMap()), "Other.mmap")
        File.WriteAllText(other, "")
        Run(Sub()
                Using advanced As F_Advanced = OpenAdvanced("Maps")
                    Assert.Empty(Answering(Sub() Raise(advanced.pbAddTargetMap, "OnClick", EventArgs.Empty),
                                           Sub(window) ChooseFile(window, other)).Skip(1))
                    Dim added As XmlElement = TargetMaps().Last()
                    Assert.Equal({"Other.mmap", "Other.mmap", "False", other},
                                 {added.GetAttribute("Name"), added.GetAttribute("FileName"), added.GetAttribute("Default"), added.GetAttribute("FilePath")})
                    Assert.Equal({"Other.mmap", other}, {advanced.cboTargetMap.Text, strPathTargetMap})
                    Dim again = Answering(Sub() Raise(advanced.pbAddTargetMap, "OnClick", EventArgs.Empty),
                                          Sub(window) If window.GetType().Name = "DialogForm" Then ChooseFile(window, other))
                    Assert.Equal("This file already exists in the Target Map List", MessageText(again.Last()))
                    Assert.Equal(2, TargetMaps().Count)

                    advanced.cboTargetMap.SelectedIndex = advanced.cboTargetMap.FindStringExact("Task-Q_Inbox.mmap")
                    Assert.Equal(f_StaticDefaultTargetMap(), strPathTargetMap)
                    Dim refused = Answering(Sub() Raise(advanced.pbRemoveTargetMap, "OnClick", EventArgs.Empty))
                    Assert.Equal("The Task-Q default Map cannot be removed!", MessageText(refused.Single()))

                    advanced.cboTargetMap.SelectedIndex = advanced.cboTargetMap.FindStringExact("Other.mmap")
                    Assert.Equal(other, strPathTargetMap)
                    Dim removed = Answering(Sub() Raise(advanced.pbRemoveTargetMap, "OnClick", EventArgs.Empty))
                    Assert.Equal("The Target Map has been removed from the list!!", MessageText(removed.Single()))
                    Assert.Equal({"Task-Q_Inbox.mmap"}, TargetMaps().Select(Function(m) m.GetAttribute("FileName")))
                End Using
                app.Close()
            End Sub)
    End Sub

End Class
