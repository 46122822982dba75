Imports System.Xml

Public Class F_Capture

    Public Shared FormScreenPosition As System.Drawing.Point
    Public Shared PtrCaptureForm As IntPtr
    Public Shared _rect As RECT

    Public Const WM_NCLBUTTONDOWN As Integer = &HA1
    Public Const HT_CAPTION As Integer = &H2

    <System.Runtime.InteropServices.DllImportAttribute("user32.dll")> _
    Public Shared Function SendMessage(ByVal hWnd As System.IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImportAttribute("user32.dll")> _
Public Shared Function ReleaseCapture() As Boolean
    End Function

    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="GetWindowRect", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
   Public Shared Function GetWindowRect(ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Boolean

    End Function

    ''' <summary>
    ''' The field order and Int32 width match the Win32 RECT that GetWindowRect fills, so they must
    ''' not change.
    ''' </summary>
    Public Structure RECT

        Public Left As Int32

        Public Top As Int32

        Public Right As Int32

        Public Bottom As Int32

    End Structure

    Private Sub F_Capture_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown, Label1.MouseDown

        If e.Button = MouseButtons.Left Then

            ' The control that got the mouse-down holds mouse capture. Releasing it lets the
            ' caption message below start a window drag.
            F_Capture.ReleaseCapture()

            ' Windows treats this as a left-button press on a caption, so this borderless form can
            ' be dragged by the form or by Label1.
            F_Capture.SendMessage(Me.Handle, F_Capture.WM_NCLBUTTONDOWN, F_Capture.HT_CAPTION, 0)

        End If

    End Sub

    Private Sub F_Capture_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        Label1.Text = "Task-Q | Ver. " + Version() + " | Waiting: " + CStr(CountTasks())
        InitMapPartList()
        Me.BringToFront()
        Me.Focus()
        txtTaskDescription.Focus()


    End Sub

    Private Sub InitMapPartList()

        ' clear the Task Map Parts list
        cboMapPart.Items.Clear()

        ' strDirectoryMapParts is joined here without a separator, so it must end with one.
        If IO.Directory.Exists(strDirectoryMapParts + "Task-Q") Then

            ' MapParts folder exists

            ' populate the list with the files in the 'MapParts\Task-Q' folder
            Dim di As New System.IO.DirectoryInfo(strDirectoryMapParts + "Task-Q")

            If di.GetFiles.Count > 0 Then

                Dim fi As System.IO.FileInfo

                For Each fi In di.GetFiles()

                    cboMapPart.Items.Add(fi.Name)

                Next

                ' set the combo value to the default task part
                Dim Idx As Integer = cboMapPart.FindString("Default Task.mmmp")

                ' FindString matches a case-insensitive prefix and returns -1 when nothing
                ' matches. That leaves no item selected and strNameTaskMapPart unchanged.
                cboMapPart.SelectedIndex = Idx

            Else

                ' add the Map Part Item to the Task Part combo value (the default is always added regardless of file existence)
                cboMapPart.Items.Add("Default Task.mmap")
                cboMapPart.SelectedIndex = 0

            End If

        Else

            ' add the Map Part Item to the Task Part combo value (the default is always added regardless of file existence)
            cboMapPart.Items.Add("Default Task.mmap")
            cboMapPart.SelectedIndex = 0

        End If

    End Sub

    Private Sub txtTaskDescription_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTaskDescription.TextChanged

        ' Any text enables the button, including the initial placeholder. Enter only queues
        ' through PerformClick, which does nothing while the button is disabled.
        If txtTaskDescription.Text.Length > 0 Then

            btnAdd.Enabled = True

        Else

            btnAdd.Enabled = False

        End If

        ' SendTask reads this variable, not the text box. Clear() after queuing fires this handler
        ' again and resets it to empty.
        strTaskDescription = txtTaskDescription.Text

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        SendTask()

        txtTaskDescription.Clear()
        txtTaskDescription.Focus()

        Label1.Text = "Task-Q | Ver. " + Version() + " | Waiting: " + CStr(CountTasks())

    End Sub

    Private Sub SendTask()

        Try

            Dim xmlDoc As XmlDocument = New XmlDocument

            ' The queue file must already exist and have a root element, or this throws and the
            ' task is not queued.
            xmlDoc.Load(strFileXmlTaskQueueList)

            Dim xmlTask As XmlElement = xmlDoc.CreateElement("Task")

            ' The Date is turned into a string using the current culture, so whatever reads the
            ' queue must parse it the same way. The same implicit conversion applies to Date,
            ' Duration and Milestone below.
            xmlTask.SetAttribute("DateRecorded", Date.Now)
            xmlTask.SetAttribute("Description", strTaskDescription)
            xmlTask.SetAttribute("Priority", strTaskPriority)
            xmlTask.SetAttribute("Progress", strTaskProgress)
            xmlTask.SetAttribute("DateType", strTaskDateType)
            xmlTask.SetAttribute("Date", datTaskDate)
            xmlTask.SetAttribute("Duration", intTaskDuration)
            xmlTask.SetAttribute("DurationUnit", strTaskDurationUnit)
            xmlTask.SetAttribute("Milestone", boolTaskMilestone)
            xmlTask.SetAttribute("Resources", strTaskResources)

            ' clipboard contents in URL and Notes
            Dim strClipText As String = ""
            strClipText = Windows.Forms.Clipboard.GetText()

            ' Trap the Clipboard contents

            If strClipText.Length > 0 Then

                ' Clipboard has some text
                ' only add a Url if it contains a url format starting with www. http:// https:// 

                If boolClipboardHyperlink Then
                    ' When hyperlinks are on but the clipboard text is not a URL, no Url attribute
                    ' is written at all. The other branches write an empty one.
                    If strClipText.ToLower.StartsWith("www.") Or _
                        strClipText.ToLower.StartsWith("http://") Or _
                        strClipText.ToLower.StartsWith("https://") Then
                        ' URL present on clipboard to process as Hyperlink
                        xmlTask.SetAttribute("Url", strClipText)
                    End If
                Else
                    ' don't process clipboard URLs as hyperlink
                    xmlTask.SetAttribute("Url", "")
                End If

                ' Notes takes the whole clipboard text, even when the same text was also written
                ' as Url.
                If boolClipboardNotes Then
                    ' clipboard text to go in Notes attribute
                    xmlTask.SetAttribute("Notes", strClipText)
                Else
                    ' not processing and url-notes from clipboard
                    xmlTask.SetAttribute("Notes", "")
                End If

            Else

                ' Clipboard is empty
                xmlTask.SetAttribute("Url", "")
                xmlTask.SetAttribute("Notes", "")

            End If

            xmlTask.SetAttribute("TargetMapPath", f_GetDefaultTargetMap())
            xmlTask.SetAttribute("TaskMapPart", strNameTaskMapPart)

            xmlDoc.DocumentElement.AppendChild(xmlTask)
            xmlDoc.Save(strFileXmlTaskQueueList)

            ' end of trap clipboard contents


        Catch ex As Exception
            ' Errors are shown here and not rethrown, so btnAdd_Click clears the text box whether
            ' or not the task was saved.
            MsgBox(ex.ToString)
        End Try



    End Sub

    Private Sub txtTaskDescription_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTaskDescription.KeyPress

        If e.KeyChar = ChrW(Keys.Enter) Then
            btnAdd.PerformClick()
        End If

    End Sub

    Private Sub llAdvancedOptions_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llAdvancedOptions.LinkClicked

        If txtTaskDescription.Text.Length = 0 Or txtTaskDescription.Text = "Enter Task Text" Then
            ' Description Text: No content
            MsgBox("You must enter a Task Description before setting Advanced Options!",
                MsgBoxStyle.Information,
                             "Task-Q Task Description Missing!")
            Exit Sub
        End If

        strTaskDescription = txtTaskDescription.Text
        ' record the original Map Part in the Capture form
        ' this is the currently selected Map Part in the Capture cboMap list
        ' it is needed in order to reset the Map Part in the Capture form after
        ' a new part is created from the currently selected one in the Advanced form.
        strOriginalMapPart = cboMapPart.Text

        ' Get the coordinate of the Capture Form
        PtrCaptureForm = Me.Handle()
        Call F_Capture.GetWindowRect(PtrCaptureForm, F_Capture._rect)

        Dim fAdvanced As New F_Advanced

        ' set the screen position of the Advanced Options form to the left/top 25px of this capture form position
        F_Capture.FormScreenPosition = New System.Drawing.Point(F_Capture._rect.Left + 25, F_Capture._rect.Top + 25)
        ' The rectangle is in screen coordinates. A capture window at (300, 200) puts the Advanced
        ' form at (325, 225).
        fAdvanced.Location = F_Capture.FormScreenPosition

        If Windows.Forms.Clipboard.GetText.Length > 0 Then
            fAdvanced.GroupBox5.Enabled = True
        Else
            fAdvanced.GroupBox5.Enabled = False
        End If

        ' Show the Advanced Options Dialog form and based on the response code proceed to validate
        If (fAdvanced.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            ' The form closed with OK i.e. the Task has been queued, so close the form
            fAdvanced.Close()
            ' A form shown with ShowDialog is not disposed when it closes, so Dispose is needed on
            ' both paths.
            fAdvanced.Dispose()
            txtTaskDescription.Clear()
            txtTaskDescription.Focus()
        Else
            ' The form was cancelled so close it without doing anything
            fAdvanced.Close()
            fAdvanced.Dispose()
        End If

    End Sub

    Private Sub F_Capture_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' Hide in PictureBox1_Click does not raise Closing, so text in a hidden form survives.
        txtTaskDescription.Text = ""

    End Sub

    Private Sub cboMapPart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMapPart.SelectedIndexChanged

        strNameTaskMapPart = cboMapPart.Text

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

        ' Hiding keeps this instance alive. Load does not run again on a later Show, so the
        ' waiting count and map part list are not refreshed then.
        Hide()

    End Sub


    Public Function Version() As String

        ' returns the Task-Q version by querying the version of the current executable assembly
        ' returns the major and minor version number as a string

        Dim fvi As FileVersionInfo

        fvi = Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)

        Return (fvi.FileMajorPart & "." & fvi.FileMinorPart)

    End Function


    Public Function CountTasks() As Integer

        ' returns the integer count of unprocessed tasks in the XML Task Queue list
        ' used in the Pop-up Task Capture form to display the waiting count

        Dim intCount As Integer = 0

        If System.IO.File.Exists(strFileXmlTaskQueueList) Then

            Try

                ' open the XML document
                Dim xmlDoc As XmlDocument = New XmlDocument

                xmlDoc.Load(strFileXmlTaskQueueList)

                ' get start of the tree
                Dim MyTasks As XmlNode

                ' bind the XML document node to the MyTasks node
                MyTasks = xmlDoc.SelectSingleNode("MyTasks")


                ' Every child node of the MyTasks root is counted, comments included, not only
                ' Task elements. A different root leaves MyTasks as Nothing, and the loop throws
                ' into the handler below.
                For Each node In MyTasks

                    ' count each task record
                    intCount = intCount + 1

                Next

            Catch ex As Exception

                ' A load or parse failure reports zero, the same as an empty queue.
                intCount = 0

            End Try

        End If

        Return intCount

    End Function

End Class
