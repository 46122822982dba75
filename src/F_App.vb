''' <summary>
''' Runs the tray application that opens the capture window from three global Ctrl+Alt hotkeys, the
''' tray icon or its menu. On load it points the default target-map entry in the XML list at the
''' static default map, starts an update check on a separate thread, and copies missing templates
''' and the inbox map from the add-in directory. Hotkey ids 100, 200 and 300 tie the registration on
''' load, the dispatch in WndProc and the unregistering on close together, so all three places must
''' change as one.
''' </summary>
Public Class F_App

    ''' <summary>
    ''' Modifier flags are combined with Or, so MOD_ALT Or MOD_CONTROL gives &amp;H3 for Ctrl+Alt.
    ''' </summary>
    Public Const MOD_ALT As Integer = &H1
    Public Const MOD_CONTROL As Integer = &H2
    Public Const MOD_SHIFT As Integer = &H4
    Public Const WM_HOTKEY As Integer = &H312

    ''' <summary>
    ''' The return value is nonzero on success, but the calls here ignore it, so a key combination
    ''' already taken elsewhere fails silently.
    ''' </summary>
    Public Declare Function RegisterHotKey Lib "User32.dll" (ByVal hwnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Integer
    Public Declare Function UnregisterHotKey Lib "User32.dll" (ByVal hwnd As IntPtr, ByVal id As Integer) As Integer

    Private Sub F_App_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Register hotkey to open Task-Q window
        RegisterHotKey(Me.Handle, 100, MOD_ALT Or MOD_CONTROL, Keys.T)
        'Register hotkey to exit Task-Q
        RegisterHotKey(Me.Handle, 200, MOD_ALT Or MOD_CONTROL, Keys.E)
        'Register hotkey to close Task-Q window
        RegisterHotKey(Me.Handle, 300, MOD_ALT Or MOD_CONTROL, Keys.C)
        ' The XML default entry is fixed first, then files are checked, and only then is the
        ' capture window shown.
        CheckTargetMapXmlHasDefault()
        EnsureFileAccessability()
        Display_Capture()
    End Sub

    ''' <summary>
    ''' The update check starts first and runs alongside the copying below, so its prompt can appear
    ''' while files are still being set up.
    ''' </summary>
    Private Sub EnsureFileAccessability()
        Dim thread1 As System.Threading.Thread

        thread1 = New System.Threading.Thread(AddressOf CheckUpdates1)

        thread1.Start()

        ' The folder name is appended directly, so strDirectoryMapParts must already end with a
        ' path separator.
        If System.IO.Directory.Exists(strDirectoryMapParts & "Task-Q") = False Then
            'If Task-Q directory doesn't exist, create it
            System.IO.Directory.CreateDirectory(strDirectoryMapParts & "Task-Q")

            'Copy the 7 default templates
            Try
                ' All seven copies share one Try, so the first failure skips the rest. The folder
                ' now exists, so later launches restore only Default Task.
                System.IO.File.Copy(f_AddinDirectory() & "\Appointment.mmmp", strDirectoryMapParts & "Task-Q\Appointment.mmmp")
                System.IO.File.Copy(f_AddinDirectory() & "\Default Task.mmmp", strDirectoryMapParts & "Task-Q\Default Task.mmmp")
                System.IO.File.Copy(f_AddinDirectory() & "\Idea.mmmp", strDirectoryMapParts & "Task-Q\Idea.mmmp")
                System.IO.File.Copy(f_AddinDirectory() & "\Meeting.mmmp", strDirectoryMapParts & "Task-Q\Meeting.mmmp")
                System.IO.File.Copy(f_AddinDirectory() & "\Priority Task.mmmp", strDirectoryMapParts & "Task-Q\Priority Task.mmmp")
                System.IO.File.Copy(f_AddinDirectory() & "\Reminder.mmmp", strDirectoryMapParts & "Task-Q\Reminder.mmmp")
                System.IO.File.Copy(f_AddinDirectory() & "\To-Do.mmmp", strDirectoryMapParts & "Task-Q\To-Do.mmmp")
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

        ' This check also runs right after the block above, which restores Default Task if it was
        ' deleted or its copy failed.
        If System.IO.Directory.Exists(strDirectoryMapParts & "Task-Q") = True Then
            If System.IO.File.Exists(strDirectoryMapParts & "Task-Q\Default Task.mmmp") = False Then
                Try
                    System.IO.File.Copy(f_AddinDirectory() & "\Default Task.mmmp", strDirectoryMapParts & "Task-Q\Default Task.mmmp")
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
            End If
        End If

        ' The inbox map is copied only when absent, so an existing map is never overwritten.
        If System.IO.File.Exists(f_StaticDefaultTargetMap) = False Then
            'If Task-Q_inbox file doesn't exist, create it
            Try
                System.IO.File.Copy(f_AddinDirectory() & "\Task-Q_Inbox.mmap", f_StaticDefaultTargetMap)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If
    End Sub

    Private Sub F_App_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        'Unregister hotkeys when application is closing
        UnregisterHotKey(Me.Handle, 100)
        UnregisterHotKey(Me.Handle, 200)
        UnregisterHotKey(Me.Handle, 300)
    End Sub

    'Hotkey pressed
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' WParam holds the id passed to RegisterHotKey, and it is compared here as a string.
        If m.Msg = WM_HOTKEY Then
            Select Case m.WParam.ToString()
                Case "100"
                    Display_Capture()
                Case "200"
                    ' Going through the menu item reuses tsExit_Click, whose Close raises
                    ' FormClosing and unregisters the hotkeys.
                    tsExit.PerformClick()
                Case "300"
                    CloseFrmCapture()
            End Select
        End If
        ' Every message, hotkey or not, still goes to the base form for normal handling.
        MyBase.WndProc(m)
    End Sub

    Private Sub tsExit_Click(sender As Object, e As EventArgs) Handles tsExit.Click
        Me.Close()
    End Sub

    Private Sub NotifyIcon1_MouseDown(sender As Object, e As MouseEventArgs) Handles NotifyIcon1.MouseDown
        If e.Button = MouseButtons.Left Then
            Display_Capture()
        End If
    End Sub

    Private Sub OpenTaskQToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenTaskQToolStripMenuItem.Click
        Display_Capture()
    End Sub

    Private Sub tsAbout_Click(sender As Object, e As EventArgs) Handles tsAbout.Click
        Dim f_About As New F_About
        ' Both branches close and dispose alike, so the dialog result does not change anything.
        If f_About.ShowDialog() = DialogResult.OK Then
            f_About.Close()
            f_About.Dispose()
        Else
            f_About.Close()
            f_About.Dispose()
        End If
    End Sub

    Private Sub tsPurchase_Click(sender As Object, e As EventArgs) Handles tsPurchase.Click
        System.Diagnostics.Process.Start("https://www.brightfield.example/product/task-q")
    End Sub

    Private Sub tsHelp_Click(sender As Object, e As EventArgs) Handles tsHelp.Click
        System.Diagnostics.Process.Start(f_AddinDirectory() & "\Task-Q User Guide.mmap")
    End Sub

    Private Sub tsSettings_Click(sender As Object, e As EventArgs) Handles tsSettings.Click
        Dim f_SettingsPanel As New F_Settings
        If f_SettingsPanel.ShowDialog() = DialogResult.OK Then
            f_SettingsPanel.Close()
            f_SettingsPanel.Dispose()
        Else
            f_SettingsPanel.Close()
            f_SettingsPanel.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Loads the list and sets FilePath on each child of the TargetMaps root whose Default
    ''' attribute is "True", then saves. A child lacking either attribute throws, which skips the
    ''' save and shows the exception.
    ''' </summary>
    Public Sub CheckTargetMapXmlHasDefault()
        Dim doc As System.Xml.XmlDocument
        Try
            doc = New System.Xml.XmlDocument
            ' With no resolver, external DTDs or entities in the file are not fetched.
            doc.XmlResolver = Nothing
            doc.Load(strFileXmlTargetMapList)
            Dim ebase As System.Xml.XmlNode = doc.SelectSingleNode("TargetMaps")
            For Each child As System.Xml.XmlNode In ebase
                If child.Attributes("Default").Value = "True" Then
                    child.Attributes("FilePath").Value = f_StaticDefaultTargetMap()
                End If
            Next
            doc.Save(strFileXmlTargetMapList)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the thread started in EnsureFileAccessability. No does nothing, and Yes opens the
    ''' download page in the default browser.
    ''' </summary>
    Public Sub CheckUpdates1()
        If CheckUpdates() = True Then
            ' ServiceNotification shows the box without an owner window, which suits a call from
            ' this non-UI thread.
            Select Case MessageBox.Show("There is a Task-Q update available!" + vbCrLf + vbCrLf + "Do you want to download it now?", "Task-Q Update", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2, MessageBoxOptions.ServiceNotification)

                Case Windows.Forms.DialogResult.No

                Case Windows.Forms.DialogResult.Yes
                    Try
                        System.Diagnostics.Process.Start("https://www.brightfield.example/download-gateway/downloads-access/")
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
            End Select
        End If
    End Sub


End Class
