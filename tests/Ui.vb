Imports System.Reflection
Imports System.Threading
Imports System.Xml
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the tests' forms on one thread with its own message loop, as the program's UI thread, and
''' answers the modal windows that the program opens there.
''' </summary>
Friend Module Ui

    Private host As Control
    Private answerDepth As Integer

    Sub Run(action As Action)
        If host Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            Dim loopThread As New Thread(Sub()
                                             host = New Control()
                                             host.CreateControl()
                                             ready.Set()
                                             Application.Run()
                                         End Sub)
            loopThread.IsBackground = True
            loopThread.SetApartmentState(ApartmentState.STA)
            loopThread.Start()
            ready.WaitOne()
        End If
        Dim failure As Exception = Nothing
        host.Invoke(New MethodInvoker(Sub()
                                          Try
                                              action()
                                          Catch ex As Exception
                                              failure = ex
                                          End Try
                                      End Sub))
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>
    ''' Runs action on the UI thread; each modal window it opens goes to answer, and is closed if
    ''' answer leaves it open. Returns the windows in the order they opened. Windows open before the
    ''' call are left alone, and within an answer only the innermost call answers.
    ''' </summary>
    Function Answering(action As Action, Optional answer As Action(Of Form) = Nothing) As List(Of Form)
        Dim seen As New List(Of Form)
        Dim already As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()
        Dim running As Boolean = True
        Dim failure As Exception = Nothing
        Dim level As Integer = Interlocked.Increment(answerDepth)
        Dim check As New MethodInvoker(Sub()
                                           For Each window As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                               If running AndAlso level = answerDepth AndAlso window.Modal AndAlso Not seen.Contains(window) AndAlso Not already.Contains(window) Then
                                                   seen.Add(window)
                                                   Try
                                                       If answer IsNot Nothing Then answer(window)
                                                   Catch ex As Exception
                                                       failure = ex
                                                   End Try
                                                   If Not window.IsDisposed AndAlso window.Visible AndAlso window.DialogResult = DialogResult.None Then Dismiss(window)
                                               End If
                                           Next
                                       End Sub)
        Dim poller As New Thread(Sub()
                                     While running
                                         Thread.Sleep(50)
                                         If running Then host.BeginInvoke(check)
                                     End While
                                 End Sub)
        poller.IsBackground = True
        poller.Start()
        Try
            Run(action)
        Finally
            running = False
            Interlocked.Decrement(answerDepth)
        End Try
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
        Return seen
    End Function

    Private Sub Dismiss(window As Form)
        If window.GetType().Name = "DialogForm" Then
            DirectCast(Field(Field(window, "owner"), "cancelButton"), Button).PerformClick()
        Else
            window.Close()
        End If
    End Sub

    ''' <summary>Types a full path into an open file dialog and presses Open.</summary>
    Sub ChooseFile(window As Form, path As String)
        Dim dialog As Object = Field(window, "owner")
        DirectCast(Field(dialog, "fileNameComboBox"), ComboBox).Text = path
        DirectCast(Field(dialog, "openSaveButton"), Button).PerformClick()
    End Sub

    Function MessageText(window As Form) As String
        Return CStr(Field(window, "msgbox_text"))
    End Function

    Private Function Field(target As Object, name As String) As Object
        Dim type As Type = target.GetType()
        Do Until type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance) IsNot Nothing
            type = type.BaseType
        Loop
        Return type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    ''' <summary>Raises a control's event through its protected On... method, as Windows would.</summary>
    Sub Raise(target As Object, method As String, args As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
    End Sub

    Sub ClickLink(link As LinkLabel)
        Raise(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(link.Links(0)))
    End Sub

    Sub Invoke(target As Object, method As String, ParamArray args As Object())
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Sub

    ''' <summary>
    ''' Puts back the queue and target map list that the installed-state stand-in leaves, with the
    ''' default entry repaired as the start does, and clears the user's inbox choice, the shared task
    ''' fields and the clipboard.
    ''' </summary>
    Sub Fresh()
        Run(Sub()
                Dim shipped As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "XML")
                File.Copy(Path.Combine(shipped, "TaskQueue.xml"), strFileXmlTaskQueueList, True)
                File.Copy(Path.Combine(shipped, "TargetMapList.xml"), strFileXmlTargetMapList, True)
                Registry.CurrentUser.OpenSubKey("Software\Olympic\TaskQ\Settings", True).DeleteValue("UserDefinedDefaultTaskInboxMap", False)
                Using app As New F_App()
                    app.CheckTargetMapXmlHasDefault()
                End Using
                strOriginalMapPart = "Default Task.mmmp"
                ClearVariables()
                Clipboard.Clear()
            End Sub)
    End Sub

    ''' <summary>Creates F_App and shows it as the application framework shows its main form.</summary>
    Function StartApp() As F_App
        Dim app As F_App = Nothing
        Assert.Empty(Answering(Sub()
                                   app = New F_App()
                                   app.Show()
                               End Sub))
        Return app
    End Function

    Function QueuedTasks() As List(Of XmlElement)
        Dim doc As New XmlDocument()
        doc.Load(strFileXmlTaskQueueList)
        Return doc.SelectNodes("/MyTasks/Task").Cast(Of XmlElement)().ToList()
    End Function

    Function TargetMaps() As List(Of XmlElement)
        Dim doc As New XmlDocument()
        doc.Load(strFileXmlTargetMapList)
        Return doc.SelectNodes("/TargetMaps/TargetMaps").Cast(Of XmlElement)().ToList()
    End Function

    Function Templates() As String
        Return strDirectoryMapParts & "Task-Q"
    End Function

End Module
