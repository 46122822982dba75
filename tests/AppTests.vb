Imports System.Reflection

Public Class AppTests

    Private Shared Sub Hotkey(app As F_App, id As Integer)
        Dim message As Message = Message.Create(app.Handle, F_App.WM_HOTKEY, New IntPtr(id), IntPtr.Zero)
        GetType(F_App).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, {message})
    End Sub

    <Fact>
    Public Sub TrayMenuAndLeftClickOpenCaptureAndTheSettingsAndAboutDialogs()
        Fresh()
        Dim app As F_App = StartApp()
        Run(Sub()
                formCapture.Hide()
                app.OpenTaskQToolStripMenuItem.PerformClick()
                Assert.True(formCapture.Visible)
                formCapture.Hide()
                Raise(app.NotifyIcon1, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
                Assert.False(formCapture.Visible)
                Raise(app.NotifyIcon1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                Assert.True(formCapture.Visible)
            End Sub)
        Assert.IsType(Of F_Settings)(Answering(Sub() app.tsSettings.PerformClick()).Single())
        Dim about As String = Nothing
        Answering(Sub() app.tsAbout.PerformClick(),
                  Sub(window)
                      Dim dialog = DirectCast(window, F_About)
                      about = dialog.lblProductName.Text & " " & dialog.lblVersion.Text
                      dialog.btnOK.PerformClick()
                      Assert.Equal(DialogResult.OK, dialog.DialogResult)
                  End Sub)
        Assert.Equal("SyraRia Ver. " & Version(), about)
        Run(Sub() app.Close())
    End Sub

    <Fact>
    Public Sub ExitClosesTheProgramAndReleasesTheHotkeys()
        Fresh()
        Dim app As F_App = StartApp()
        Dim elsewhere As New IntPtr(1)
        Run(Sub()
                Assert.Equal(0, F_App.RegisterHotKey(elsewhere, 1, F_App.MOD_ALT Or F_App.MOD_CONTROL, Keys.T))
                app.tsExit.PerformClick()
                Assert.True(app.IsDisposed)
                Assert.NotEqual(0, F_App.RegisterHotKey(elsewhere, 1, F_App.MOD_ALT Or F_App.MOD_CONTROL, Keys.T))
                F_App.UnregisterHotKey(elsewhere, 1)
            End Sub)
    End Sub

    <Fact>
    Public Sub HotkeysShowExitAndHide()
        Fresh()
        Dim app As F_App = StartApp()
        Run(Sub()
                Hotkey(app, 300)
                Assert.False(formCapture.Visible)
                Hotkey(app, 100)
                Assert.True(formCapture.Visible)
                Hotkey(app, 200)
                Assert.True(app.IsDisposed)
            End Sub)
    End Sub

End Class
