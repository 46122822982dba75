' Settings dialog that loads its options from a per-user Settings registry key and writes each
' change back as soon as a control changes, with no separate save step. Two checkboxes choose how
' capture starts: with the host application, or with Windows through the current user's Run key.
' Their handlers keep one of the two checked. A link empties the task queue XML file. A browse
' button records the default map path, which a field shares with the text box and its hover
' tooltip.
Imports Microsoft.Win32
Imports System.Xml
Imports System.IO

Public Class F_Settings

    ''' <summary>
    ''' Holds the selected default map. The constructor sets it, Browse replaces it, and the hover
    ''' tooltip reads its full path.
    ''' </summary>
    Private fi_DefaultMap As FileInfo

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cbxStartTaskQWithMindManager.Checked = Registry.GetValue("HKEY_CURRENT_USER\Software\Olympic\TaskQ\Settings", "StartTaskQCaptureWithMindManager", vbNullString)
        ' The handlers are wired through Handles, so setting Checked here runs the matching
        ' CheckedChanged handler whenever the value changes, and that handler writes the registry
        ' again.
        cbxStartTaskQWithWindows.Checked = Registry.GetValue("HKEY_CURRENT_USER\Software\Olympic\TaskQ\Settings", "StartTaskQCaptureWithWindows", vbNullString)
        cbxCheckTasksWhenMindManagerStarts.Checked = Registry.GetValue("HKEY_CURRENT_USER\Software\Olympic\TaskQ\Settings", "PurgeTaskQOnMindManagerStart", vbNullString)
        'Set the Default Map TextBox control to the default target map
        fi_DefaultMap = New FileInfo(f_GetDefaultTargetMap())
        ' The text box shows only the file name, and the full path appears in the hover tooltip.
        txtDefaultMap.Text = fi_DefaultMap.Name

    End Sub

    ''' <summary>
    ''' Works with the Windows handler to keep the two options exclusive. Checking this box sets the
    ''' other one to False, which runs that handler's else branch. That branch sets this box to
    ''' True, which it already is, so no further event fires and the recursion stops.
    ''' </summary>
    Private Sub cbxStartTaskQWithMindManager_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxStartTaskQWithMindManager.CheckedChanged
        If cbxStartTaskQWithMindManager.Checked Then
            cbxStartTaskQWithWindows.Checked = False
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Olympic\TaskQ\Settings", "StartTaskQCaptureWithMindManager", 1)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Olympic\TaskQ\Settings", "StartTaskQCaptureWithWindows", 0)
            Using keyRun As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
                ' Passing False stops DeleteValue from throwing when no Run entry exists.
                keyRun.DeleteValue(Application.ProductName, False)
            End Using
        ElseIf cbxStartTaskQWithMindManager.Checked = False Then
            cbxStartTaskQWithWindows.Checked = True
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Olympic\TaskQ\Settings", "StartTaskQCaptureWithWindows", 1)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Olympic\TaskQ\Settings", "StartTaskQCaptureWithMindManager", 0)
            ' The Run entry is named by the product name and points at this executable, so Windows
            ' launches it at user logon.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Run", Application.ProductName, Application.ExecutablePath)
        End If
    End Sub

    ''' <summary>
    ''' This mirrors the handler above: it writes the opposite flags and adds or removes the Run
    ''' entry to match.
    ''' </summary>
    Private Sub cbxStartTaskQWithWindows_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxStartTaskQWithWindows.CheckedChanged
        If cbxStartTaskQWithWindows.Checked Then
            cbxStartTaskQWithMindManager.Checked = False
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Olympic\TaskQ\Settings", "StartTaskQCaptureWithMindManager", 0)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Olympic\TaskQ\Settings", "StartTaskQCaptureWithWindows", 1)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Run", Application.ProductName, Application.ExecutablePath)
        ElseIf cbxStartTaskQWithWindows.Checked = False Then
            cbxStartTaskQWithMindManager.Checked = True
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Olympic\TaskQ\Settings", "StartTaskQCaptureWithWindows", 0)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Olympic\TaskQ\Settings", "StartTaskQCaptureWithMindManager", 1)
            Using keyRun As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
                keyRun.DeleteValue(Application.ProductName, False)
            End Using
        End If
    End Sub

    Private Sub cbxCheckTasksWhenMindManagerStarts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxCheckTasksWhenMindManagerStarts.CheckedChanged
        If cbxCheckTasksWhenMindManagerStarts.Checked Then
            ' Stored as 1 or 0 in the registry.
            Registry.SetValue("HKEY_CURRENT_USER\Software\Olympic\TaskQ\Settings", "PurgeTaskQOnMindManagerStart", 1)
        ElseIf cbxCheckTasksWhenMindManagerStarts.Checked = False Then
            Registry.SetValue("HKEY_CURRENT_USER\Software\Olympic\TaskQ\Settings", "PurgeTaskQOnMindManagerStart", 0)
        End If
    End Sub

    Private Sub llClearTaskQ_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llClearTaskQ.LinkClicked
        Try
            ' Load the XML file for the Task queue list
            Dim xmlDoc As XmlDocument = New XmlDocument
            xmlDoc.Load(M_Main.strFileXmlTaskQueueList)
            ' Get the Root Node
            Dim xmlNodeV As XmlNode = xmlDoc.SelectSingleNode("MyTasks")

            ' RemoveAll drops the root's children and attributes but keeps the MyTasks element
            ' itself, so the saved file stays loadable. If MyTasks is missing, the node is Nothing
            ' and the error is shown by the Catch.
            xmlNodeV.RemoveAll()
            xmlDoc.Save(M_Main.strFileXmlTaskQueueList)
        Catch ex As Exception
            MsgBox(ex.Message)
            ' Returning here means the success message appears only after the file has been saved.
            Exit Sub
        End Try

        MsgBox("Task-Q cleared!", MsgBoxStyle.Information, "Task-Q Cleared")

    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        ' Opens a new OpenFileDialog
        Dim result As DialogResult
        Dim ofd As OpenFileDialog = New OpenFileDialog
        Dim strSubKey As String = "HKEY_CURRENT_USER\Software\Olympic\TaskQ\Settings"

        ' Open the OFD
        result = ofd.ShowDialog()
        ' Exit sub if Cancel is clicked or the form gets closed
        If result <> Windows.Forms.DialogResult.OK Then Exit Sub

        ' Store the filename if OK is clicked
        ' The stored map changes only after OK, so Cancel keeps the previous one.
        fi_DefaultMap = New FileInfo(ofd.FileName)
        ' The full path is stored as a String value, and the text box again shows only the file
        ' name.
        txtDefaultMap.Text = fi_DefaultMap.Name

        ' Store the user defined default Inbox Map for incoming Tasks
        My.Computer.Registry.SetValue(strSubKey, "UserDefinedDefaultTaskInboxMap", fi_DefaultMap.FullName, RegistryValueKind.String)

    End Sub

    Private Sub txtDefaultMap_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDefaultMap.MouseHover
        ' Shows the full path that the text box hides.
        ToolTip1.Show(fi_DefaultMap.FullName, txtDefaultMap)
    End Sub

End Class
