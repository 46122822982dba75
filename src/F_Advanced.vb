''' <summary>
''' A form for entering the details of one task and adding it as a Task element to the task queue
''' XML file. Each control's change handler copies its value into a shared task variable and sets a
''' flag; btnSend_Click reads those variables and writes the literal "null" for any flagged field
''' the user never touched. The target-map combo box is filled from the target map XML list, which
''' the add and remove buttons edit on disk and then reload. A folder tree is filled one level at a
''' time, and selecting a file in it sets the map part stored with the task. The clipboard text is
''' checked when the form opens and read again at send time, so it can be stored as the task's Url
''' or Notes.
''' </summary>
Public Class F_Advanced

    ''' <summary>
    ''' These six flags start False and are set True only by their control's change handler, so
    ''' btnSend_Click can tell a value the user chose from the default a control was given in the
    ''' constructor.
    ''' </summary>
    Private boolPriorityChanged As Boolean = False
    Private boolProgressChanged As Boolean = False
    Private boolDurationUnitChanged As Boolean = False
    Private boolDurationValueChanged As Boolean = False
    Private boolMilestoneChanged As Boolean = False
    Private boolResourceChanged As Boolean = False


    ''' <summary>
    ''' Both are filled by llSettings_LinkClicked just before the settings form is shown, with this
    ''' form's handle and the screen point where that form is placed.
    ''' </summary>
    Public Shared FormScreenPosition As Point
    Public Shared PtrAdvancedForm As IntPtr
    Public Shared _rect As RECT
    ''' <summary>
    ''' The field order Left, Top, Right, Bottom matches the Win32 RECT layout, which GetWindowRect
    ''' fills by reference; reordering the fields would swap the coordinates it returns.
    ''' </summary>
    Public Structure RECT
        Dim Left, Top, Right, Bottom As Integer
    End Structure
    Public Declare Function GetWindowRect Lib "user32" (ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Boolean


    Public Sub New()


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cboPriority.SelectedIndex = 0
        ' Setting SelectedIndex raises SelectedIndexChanged, which sets the flag True, so each
        ' default assignment is followed by a reset to False; the same pattern repeats for the
        ' controls below.
        boolPriorityChanged = False

        cboProgress.SelectedIndex = 0
        boolProgressChanged = False

        cboDateType.SelectedIndex = 0
        ' The short date string is converted back to a Date, so the picker starts at today with no
        ' time part.
        dtpDate.Value = DateTime.Now.ToShortDateString

        nudDuration.Value = 0
        boolDurationValueChanged = False

        cboDurationUnit.SelectedIndex = 0
        boolDurationUnitChanged = False

        cbxMilestone.Checked = False
        boolMilestoneChanged = False


        txtResources.Text = String.Empty
        boolResourceChanged = False

        ' Setting the text raises txtTaskName_TextChanged, which enables btnSend only when the
        ' description is not empty.
        txtTaskName.Text = strTaskDescription

        ' CountTasks returns 0 when the queue file is missing or unreadable.
        lblWaitingTasks.Text = CountTasks()

        Dim strClip As String = System.Windows.Forms.Clipboard.GetText
        If strClip.Length > 0 Then
            If strClip.ToLower.StartsWith("http") _
                Or strClip.ToLower.StartsWith("https") _
                Or strClip.ToLower.StartsWith("ftp") _
                Or strClip.ToLower.StartsWith("mailto") _
                Or strClip.ToLower.StartsWith("www") Then

                cbxSendNotes.Enabled = False
                cbxSendNotes.Checked = False

                cbxSendHyperlink.Enabled = True
                cbxSendHyperlink.Checked = False

                llNotesPreview.Enabled = True
                llClearClipboard.Enabled = True
            Else
                cbxSendNotes.Enabled = True
                cbxSendNotes.Checked = False

                cbxSendHyperlink.Enabled = False
                cbxSendHyperlink.Checked = False

                llNotesPreview.Enabled = True
                llClearClipboard.Enabled = True
            End If

        Else
            cbxSendNotes.Enabled = False
            cbxSendNotes.Checked = False

            cbxSendHyperlink.Enabled = False
            cbxSendHyperlink.Checked = False

            llNotesPreview.Enabled = False
            llClearClipboard.Enabled = False

        End If


        ' Filling the list sets the combo text to the entry marked Default, but the next lines
        ' then replace it with the file name part of f_GetDefaultTargetMap; for example
        ' "C:\Maps\Inbox.mmap" gives "Inbox.mmap".
        InitialiseTargetMapList()

        'Set the default in the settings
        Dim fiTargetMap As New IO.FileInfo(f_GetDefaultTargetMap)
        cboTargetMap.Text = fiTargetMap.Name

    End Sub

    ''' <summary>
    ''' Rebuilds the combo items from the FileName attribute of every child of the TargetMaps root.
    ''' Every entry needs FileName and Default attributes; if one is missing, the exception is shown
    ''' in a message box and only the items added before it remain. Default must be exactly "True".
    ''' When several entries match, the last one sets the combo text and strPathTargetMap.
    ''' </summary>
    Private Sub InitialiseTargetMapList()
        cboTargetMap.Items.Clear()
        Try
            Dim xdocTargetMaps As New Xml.XmlDocument
            ' With no resolver, loading does not fetch external DTDs or entities.
            xdocTargetMaps.XmlResolver = Nothing
            xdocTargetMaps.Load(strFileXmlTargetMapList)

            Dim xnodTargetMaps As Xml.XmlNode = xdocTargetMaps.SelectSingleNode("TargetMaps")

            Dim xnodTargetMap As Xml.XmlNode

            For Each xnodTargetMap In xnodTargetMaps

                cboTargetMap.Items.Add(xnodTargetMap.Attributes("FileName").Value)

                If xnodTargetMap.Attributes("Default").Value = "True" Then
                    cboTargetMap.Text = xnodTargetMap.Attributes("FileName").Value
                    strPathTargetMap = xnodTargetMap.Attributes("FilePath").Value
                End If

            Next

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Send stays disabled while the description is empty, and every edit is copied at once into
    ''' strTaskDescription.
    ''' </summary>
    Private Sub txtTaskName_TextChanged(sender As Object, e As EventArgs) Handles txtTaskName.TextChanged

        If txtTaskName.Text.Length > 0 Then
            btnSend.Enabled = True
        Else
            btnSend.Enabled = False
        End If

        strTaskDescription = txtTaskName.Text

    End Sub

    Private Sub cboPriority_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPriority.SelectedIndexChanged
        strTaskPriority = cboPriority.Text
        boolPriorityChanged = True
    End Sub

    Private Sub cboProgress_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProgress.SelectedIndexChanged
        strTaskProgress = cboProgress.Text
        boolProgressChanged = True
    End Sub

    Private Sub cboDateType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDateType.SelectedIndexChanged
        strTaskDateType = cboDateType.Text

        ' Choosing "None" only disables the picker; btnSend_Click still writes DateType and Date
        ' with no flag check.
        If strTaskDateType = "None" Then
            dtpDate.Enabled = False
        Else
            dtpDate.Enabled = True
        End If

    End Sub

    Private Sub dtpDate_ValueChanged(sender As Object, e As EventArgs) Handles dtpDate.ValueChanged
        datTaskDate = dtpDate.Value.ToShortDateString
    End Sub

    Private Sub nudDuration_ValueChanged(sender As Object, e As EventArgs) Handles nudDuration.ValueChanged
        intTaskDuration = nudDuration.Value
        boolDurationValueChanged = True
    End Sub

    Private Sub cboDurationUnit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDurationUnit.SelectedIndexChanged
        strTaskDurationUnit = cboDurationUnit.Text
        boolDurationUnitChanged = True
    End Sub

    Private Sub cbxMilestone_CheckedChanged(sender As Object, e As EventArgs) Handles cbxMilestone.CheckedChanged
        boolTaskMilestone = cbxMilestone.Checked
        boolMilestoneChanged = True
    End Sub

    Private Sub txtResources_TextChanged(sender As Object, e As EventArgs) Handles txtResources.TextChanged
        strTaskResources = txtResources.Text
        boolResourceChanged = True
    End Sub

    ''' <summary>
    ''' The tooltip shows strPathTargetMap, the full path of the map tasks will be sent to, which
    ''' the combo box shows only by file name.
    ''' </summary>
    Private Sub cboTargetMap_MouseHover(sender As Object, e As EventArgs) Handles cboTargetMap.MouseHover
        ToolTip1.Show(strPathTargetMap, cboTargetMap)
    End Sub


    Private Sub cbxSendNotes_CheckedChanged(sender As Object, e As EventArgs) Handles cbxSendNotes.CheckedChanged
        boolClipboardNotes = cbxSendNotes.Checked
    End Sub

    Private Sub cbxSendHyperlink_CheckedChanged(sender As Object, e As EventArgs) Handles cbxSendHyperlink.CheckedChanged
        boolClipboardHyperlink = cbxSendHyperlink.Checked
    End Sub

    ''' <summary>
    ''' Builds the map-part tree with a root node tagged with the map-part folder. Fill adds its
    ''' subfolders with placeholder children, and its files are added as leaf nodes with image 1.
    ''' Only the root's first level is loaded here; deeper levels wait for TreeView1_BeforeExpand.
    ''' </summary>
    Private Sub F_Advanced_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim root As New TreeNode("Map Parts")
        root.Tag = F_MindManagerMapPartPath()

        TreeView1.Nodes.Add(root)

        Fill(root)

        Dim dirInfo As New IO.DirectoryInfo(F_MindManagerMapPartPath())

        For Each fi As IO.FileInfo In dirInfo.GetFiles()
            Dim fiNode As New TreeNode(fi.Name)
            fiNode.Tag = fi.FullName
            fiNode.ImageIndex = 1

            root.Nodes.Add(fiNode)
        Next

        TreeView1.Nodes(0).Expand()

    End Sub


    ''' <summary>
    ''' Shows a picker for .mmap files and makes the chosen file the current target. The file is
    ''' added to the target map list unless an entry with the same FilePath already exists; that
    ''' check is an exact, case-sensitive string match.
    ''' </summary>
    Private Sub pbAddTargetMap_Click(sender As Object, e As EventArgs) Handles pbAddTargetMap.Click

        'Show the Open File Dialog to select a new Map in the target folder

        Dim ofdialog As New System.Windows.Forms.OpenFileDialog
        ofdialog.Title = "Select New Target Map"
        ofdialog.Filter = "Map Files|*.mmap"

        If ofdialog.ShowDialog = Windows.Forms.DialogResult.OK Then

            Dim fiMap As New IO.FileInfo(ofdialog.FileName)

            strPathTargetMap = fiMap.FullName
            strNameTargetMap = fiMap.Name

            cboTargetMap.Text = strNameTargetMap

            Try

                Dim xdocTargetMaps As New Xml.XmlDocument
                xdocTargetMaps.XmlResolver = Nothing
                xdocTargetMaps.Load(strFileXmlTargetMapList)

                Dim xelemTargetMap As Xml.XmlElement
                ' The element is created before the duplicate check and is only appended when no
                ' match is found. It has the same name as the root, so new entries are TargetMaps
                ' elements nested under TargetMaps.
                xelemTargetMap = xdocTargetMaps.CreateElement("TargetMaps")

                Dim xnodTargetMaps As Xml.XmlNode = xdocTargetMaps.SelectSingleNode("TargetMaps")

                Dim xnodTargetMap As Xml.XmlNode

                Dim boolTargetMapExists As Boolean = False

                For Each xnodTargetMap In xnodTargetMaps

                    ' An entry without a FilePath attribute throws here; the Catch shows the error
                    ' and leaves the list file unsaved.
                    If xnodTargetMap.Attributes("FilePath").Value = strPathTargetMap Then
                        boolTargetMapExists = True
                        Exit For
                    End If

                Next

                If boolTargetMapExists = True Then
                    MsgBox("This file already exists in the Target Map List", MsgBoxStyle.Information, "Target Map Already Listed")
                Else
                    ' Name and FileName both get the file name, which pbRemoveTargetMap_Click
                    ' relies on because it matches the combo text against Name.
                    xelemTargetMap.SetAttribute("Name", strNameTargetMap)
                    xelemTargetMap.SetAttribute("FileName", strNameTargetMap)
                    xelemTargetMap.SetAttribute("Default", "False")
                    xelemTargetMap.SetAttribute("FilePath", strPathTargetMap)
                    xdocTargetMaps.DocumentElement.AppendChild(xelemTargetMap)
                    xdocTargetMaps.Save(strFileXmlTargetMapList)
                End If

            Catch ex As Exception
                MsgBox(ex.ToString)
                ofdialog.Dispose()
                Exit Sub

            End Try

            ofdialog.Dispose()

            ' Reloading the list selects its default entry, so the chosen map is selected again.
            InitialiseTargetMapList()
            cboTargetMap.Text = strNameTargetMap
            ' The reload has also set strPathTargetMap to the default entry's path, so the chosen
            ' file's path is put back.
            strPathTargetMap = fiMap.FullName

        Else
            ofdialog.Dispose()

            ' On cancel the list is reloaded, which resets both the combo text and
            ' strPathTargetMap to the default entry, even if another map was selected before.
            InitialiseTargetMapList()

        End If

    End Sub

    ''' <summary>
    ''' Adds one Task element to the root of the queue file and saves it. If anything fails, the
    ''' error is shown and the method returns before the capture label is updated and before
    ''' ClearVariables runs, so the entered values stay in place.
    ''' </summary>
    Private Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click

        'Save all values to the task-q list file!

        Try

            Dim xdocTaskQueueList As New Xml.XmlDocument
            xdocTaskQueueList.XmlResolver = Nothing
            xdocTaskQueueList.Load(strFileXmlTaskQueueList)

            Dim xelemTask As Xml.XmlElement
            xelemTask = xdocTaskQueueList.CreateElement("Task")

            ' The timestamp and the Boolean milestone are turned into attribute strings by
            ' implicit conversion, so their text follows the current culture and True/False
            ' spelling.
            xelemTask.SetAttribute("DateRecorded", DateTime.Now)
            xelemTask.SetAttribute("Description", strTaskDescription)

            ' Untouched fields get the text "null", not an empty or missing attribute; for
            ' example, a task sent with only a description has Priority, Progress, Duration,
            ' DurationUnit, Milestone and Resources all equal to "null".
            If boolPriorityChanged Then
                xelemTask.SetAttribute("Priority", strTaskPriority)
            Else
                xelemTask.SetAttribute("Priority", "null")
            End If

            If boolProgressChanged Then
                xelemTask.SetAttribute("Progress", strTaskProgress)
            Else
                xelemTask.SetAttribute("Progress", "null")
            End If

            xelemTask.SetAttribute("DateType", strTaskDateType)
            xelemTask.SetAttribute("Date", datTaskDate)

            If boolDurationValueChanged Then
                xelemTask.SetAttribute("Duration", intTaskDuration)
            Else
                xelemTask.SetAttribute("Duration", "null")
            End If

            If boolDurationUnitChanged Then
                xelemTask.SetAttribute("DurationUnit", strTaskDurationUnit)
            Else
                xelemTask.SetAttribute("DurationUnit", "null")
            End If


            If boolMilestoneChanged Then
                xelemTask.SetAttribute("Milestone", boolTaskMilestone)
            Else
                xelemTask.SetAttribute("Milestone", "null")
            End If

            If boolResourceChanged Then
                xelemTask.SetAttribute("Resources", strTaskResources)
            Else
                xelemTask.SetAttribute("Resources", "null")
            End If



            Dim strClipboardValue As String = String.Empty
            ' The clipboard is read again here, so text copied or cleared after the form opened is
            ' what gets stored.
            strClipboardValue = System.Windows.Forms.Clipboard.GetText

            If strClipboardValue.Length > 0 Then

                ' When the hyperlink box is checked but the text fails the prefix test, no Url
                ' attribute is written at all, while an unchecked box writes an empty Url.
                If boolClipboardHyperlink Then
                    If strClipboardValue.ToLower.StartsWith("www.") Or _
                       strClipboardValue.ToLower.StartsWith("http://") Or _
                       strClipboardValue.ToLower.StartsWith("https://") Or _
                       strClipboardValue.ToLower.StartsWith("ftp") Or _
                       strClipboardValue.ToLower.StartsWith("mailto") Then

                        xelemTask.SetAttribute("Url", strClipboardValue)
                    End If

                Else
                    xelemTask.SetAttribute("Url", "")
                End If

                If boolClipboardNotes Then
                    xelemTask.SetAttribute("Notes", strClipboardValue)
                Else
                    xelemTask.SetAttribute("Notes", "")
                End If

            Else
                xelemTask.SetAttribute("Url", "")
                xelemTask.SetAttribute("Notes", "")
            End If



            xelemTask.SetAttribute("TargetMapPath", strPathTargetMap)

            ' strNameTaskMapPart holds the full path of the map-part file chosen in the tree, or
            ' strOriginalMapPart.
            xelemTask.SetAttribute("TaskMapPart", strNameTaskMapPart)

            xdocTaskQueueList.DocumentElement.AppendChild(xelemTask)
            xdocTaskQueueList.Save(strFileXmlTaskQueueList)


        Catch ex As Exception
            MsgBox(ex.ToString)
            Exit Sub

        End Try

        formCapture.Label1.Text = "Task-Q | Ver. " & Version() & " | Waiting: " & CountTasks()


        'Clear all values again 
        ClearVariables()

    End Sub

    ''' <summary>
    ''' Adds one child node for each subfolder of the path in dirNode.Tag. Each child gets a single
    ''' "*" placeholder, which makes the tree draw an expand button before the folder is read; even
    ''' an empty folder gets one. A folder that cannot be accessed gets no subfolder nodes.
    ''' </summary>
    Private Sub Fill(dirNode As TreeNode)
        Dim rootDirectoryInfo As New IO.DirectoryInfo(dirNode.Tag)
        Try
            For Each directory As IO.DirectoryInfo In rootDirectoryInfo.GetDirectories()
                Dim myNode As New TreeNode(directory.Name)
                myNode.Tag = directory.FullName
                myNode.ImageIndex = 0
                dirNode.Nodes.Add(myNode)
                myNode.Nodes.Add("*")
            Next
        Catch ex As UnauthorizedAccessException

        End Try

    End Sub

    Private Sub TreeView1_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        ' The placeholder marks a folder that has not been loaded yet; once it is replaced with
        ' real subfolders and files, later expansions skip this block.
        If e.Node.Nodes(0).Text = "*" Then
            TreeView1.BeginUpdate()
            e.Node.Nodes.Clear()
            Fill(e.Node)
            Dim dirInfo As New IO.DirectoryInfo(e.Node.Tag)
            For Each fi As IO.FileInfo In dirInfo.GetFiles()
                Dim fiNode As New TreeNode(fi.Name)
                fiNode.Tag = fi.FullName
                fiNode.ImageIndex = 1
                e.Node.Nodes.Add(fiNode)
            Next
            TreeView1.EndUpdate()
        End If


    End Sub

    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect

        ' The test looks for ".mmmp" anywhere in the full path, so a folder whose path contains
        ' that text is treated as a map-part file too. Any other node, including the root, falls
        ' back to strOriginalMapPart.
        If e.Node.Tag.ToString.Contains(".mmmp") Then
            e.Node.ImageIndex = 1
            e.Node.SelectedImageIndex = 1
            strNameTaskMapPart = e.Node.Tag.ToString
        Else
            e.Node.ImageIndex = 0
            e.Node.SelectedImageIndex = 0
            strNameTaskMapPart = strOriginalMapPart
        End If


        ' This also covers a map-part path that is an empty string.
        If strNameTaskMapPart.Length = 0 Then
            strNameTaskMapPart = strOriginalMapPart
        End If


    End Sub

    ''' <summary>
    ''' The preview is modal, and it is closed and disposed the same way whatever it returns; a form
    ''' shown with ShowDialog is not disposed when it closes.
    ''' </summary>
    Private Sub llNotesPreview_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llNotesPreview.LinkClicked

        Dim formClipboardPreview As New F_ClipboardPreview
        formClipboardPreview.TextBox1.Text = System.Windows.Forms.Clipboard.GetText()

        If formClipboardPreview.ShowDialog() = Windows.Forms.DialogResult.OK Then

            formClipboardPreview.Close()
            formClipboardPreview.Dispose()

        Else
            formClipboardPreview.Close()
            formClipboardPreview.Dispose()

        End If

    End Sub

    Private Sub llClearClipboard_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llClearClipboard.LinkClicked
        ' The Notes and Hyperlink boxes keep their state, but btnSend_Click will then read an
        ' empty clipboard and write empty Url and Notes.
        My.Computer.Clipboard.Clear()

        llClearClipboard.Enabled = False
        llNotesPreview.Enabled = False


    End Sub


    ''' <summary>
    ''' Removes the list entry whose Name equals the combo text, unless its FileName is the
    ''' protected inbox map, then saves and reloads the list. There is no Try, so a missing or
    ''' malformed list file raises an exception to the caller. The file is saved even when nothing
    ''' matched.
    ''' </summary>
    Private Sub pbRemoveTargetMap_Click(sender As Object, e As EventArgs) Handles pbRemoveTargetMap.Click
        Dim xdocTargetMaps As New Xml.XmlDocument
        Dim xnodTargetMaps, xnodTargetMap As Xml.XmlNode

        xdocTargetMaps.XmlResolver = Nothing
        xdocTargetMaps.Load(strFileXmlTargetMapList)
        xnodTargetMaps = xdocTargetMaps.SelectSingleNode("TargetMaps")

        For Each xnodTargetMap In xnodTargetMaps

            If xnodTargetMap.Attributes("Name").Value = cboTargetMap.Text Then

                'Make sure it is not the Task-Q default file
                If xnodTargetMap.Attributes("FileName").Value = "Task-Q_Inbox.mmap" Then
                    MsgBox("The Task-Q default Map cannot be removed!", MsgBoxStyle.Information, "Task-Q Information")


                Else
                    xnodTargetMaps.RemoveChild(xnodTargetMap)
                    MsgBox("The Target Map has been removed from the list!!", MsgBoxStyle.Information, "Task-Q Information")

                End If
            End If
        Next

        xdocTargetMaps.Save(strFileXmlTargetMapList)

        InitialiseTargetMapList()



    End Sub

    ''' <summary>
    ''' Places the settings form 25 pixels right of and below this form's top-left corner in screen
    ''' coordinates; for example, a window at (100, 200) puts the settings form at (125, 225).
    ''' </summary>
    Private Sub llSettings_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llSettings.LinkClicked

        Dim intTopDiff As Int32 = 25
        Dim intLeftDiff As Int32 = 25

        PtrAdvancedForm = Me.Handle
        GetWindowRect(PtrAdvancedForm, _rect)

        Dim formSettings As New F_Settings

        FormScreenPosition = New Point(_rect.Left + intLeftDiff, _rect.Top + intTopDiff)
        formSettings.Location = FormScreenPosition

        If formSettings.ShowDialog() = Windows.Forms.DialogResult.OK Then

            formSettings.Close()
            formSettings.Dispose()

        Else
            formSettings.Close()
            formSettings.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Looks up the selected file name in the list file and sets strPathTargetMap to that entry's
    ''' FilePath. If several entries match, the last one wins; if none matches, the previous path is
    ''' kept.
    ''' </summary>
    Private Sub cboTargetMap_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTargetMap.SelectedIndexChanged
        'Get the path for the selected Target Map here

        Dim xdocTargetMaps As New Xml.XmlDocument
        xdocTargetMaps.XmlResolver = Nothing
        xdocTargetMaps.Load(strFileXmlTargetMapList)

        Dim xnodTargetMaps As Xml.XmlNode = xdocTargetMaps.SelectSingleNode("TargetMaps")

        Dim xnodTargetMap As Xml.XmlNode

        For Each xnodTargetMap In xnodTargetMaps

            If xnodTargetMap.Attributes("FileName").Value = cboTargetMap.Text Then
                strPathTargetMap = xnodTargetMap.Attributes("FilePath").Value
            End If
        Next

    End Sub

    ''' <summary>
    ''' Counts the child nodes of the MyTasks root in the queue file. A missing file skips the block
    ''' and returns the default 0. A parse error, or a missing MyTasks node (which makes the loop
    ''' fail on Nothing), is caught and also gives 0.
    ''' </summary>
    Public Function CountTasks() As Int32


        Dim i As Int32 = 0

        If IO.File.Exists(strFileXmlTaskQueueList) Then
            Try

                Dim xdocTaskList As New Xml.XmlDocument
                xdocTaskList.XmlResolver = Nothing
                xdocTaskList.Load(strFileXmlTaskQueueList)

                Dim xnodTaskList As Xml.XmlNode = xdocTaskList.SelectSingleNode("MyTasks")

                For Each xnodTask In xnodTaskList
                    i = i + 1
                Next

                Return i

            Catch ex As Exception
                i = 0
                Return i

            End Try

        End If


    End Function


End Class
