' Holds the shared state of the capture window: file paths, the fields of the task being entered,
' and the single capture form. Module fields are set on first use of the module, so the registry
' reads behind the target map and map part folder run then and can show a message box.
' Display_Capture shows the form with a task count that CountTasks reads from the queue XML.
' ClearVariables resets the task fields between captures.
Imports System.IO
Imports System.Xml
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO.FileSystem

Module M_Main

    Public formCapture As New F_Capture()

	''' <summary>
	''' CodeBase is a file URI whose AbsolutePath keeps spaces as %20, which is why
	''' f_ResourceDirectory and f_AddinDirectory decode them.
	''' </summary>
	Public strDirectoryResource As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(New Uri(Reflection.Assembly.GetExecutingAssembly.CodeBase).AbsolutePath)), "Resources")
	Public strDirectoryAddin As String = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(New Uri(Reflection.Assembly.GetExecutingAssembly.CodeBase).AbsolutePath))


    Public strDirectoryXml As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TaskQ\XML\"
    Public strFileXmlTargetMapList As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TaskQ\XML\TargetMapList.xml"
	Public strFileXmlTaskQueueList As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TaskQ\XML\TaskQueue.xml"

    Public strTaskDescription As String = String.Empty
	Public strNameTaskMapPart As String = "Default Task"
	Public strTaskPriority As String = String.Empty
	Public strTaskProgress As String = String.Empty
	Public strTaskDateType As String = String.Empty
	Public datTaskDate As String = String.Empty
	Public intTaskDuration As String = String.Empty
	Public strTaskDurationUnit As String = String.Empty
	Public boolTaskMilestone As Boolean = False
	Public boolClipboardNotes As Boolean = False
	Public boolClipboardHyperlink As Boolean = False
	Public strTaskResources As String = String.Empty
    Public strPathStaticTargetMap As String = String.Empty
	''' <summary>
	''' Evaluated once when the module starts; later registry changes are not seen unless this field
	''' is reassigned.
	''' </summary>
	Public strPathTargetMap As String = f_GetDefaultTargetMap()
	Public strNameTargetMap As String = String.Empty
	Public datTaskRecorded As String = String.Empty
	Public strOriginalMapPart As String = String.Empty

    Public strDirectoryMapParts As String = F_MindManagerMapPartPath()


    Public Sub Display_Capture()

		Dim boolFound As Boolean = False

		' Both branches show the same form instance; only when it is already open is a minimized
		' window restored to normal size.
		For Each frm As Form In Application.OpenForms
			If TypeOf frm Is F_Capture Then
				formCapture.Show()
				formCapture.BringToFront()
				formCapture.Focus()
				formCapture.txtTaskDescription.Focus()
				' Shows, for example, "Ver. 2.5 | Waiting: 3" when the queue file holds three task
				' nodes.
				formCapture.Label1.Text = "Task-Q | Ver. " & Version() & " | Waiting: " & (CountTasks())
				formCapture.WindowState = FormWindowState.Normal
				boolFound = True
				Exit For
			End If
		Next

		If boolFound = False Then
			formCapture.Show()
			formCapture.BringToFront()
			formCapture.Focus()
			formCapture.txtTaskDescription.Focus()
			formCapture.Label1.Text = "Task-Q | Ver. " & Version() & " | Waiting: " & (CountTasks())
		End If

	End Sub

	Public Sub CloseFrmCapture()
        formCapture.Hide()
    End Sub

	Public Function f_ResourceDirectory() As String
		Return Replace(strDirectoryResource, "%20", " ")
	End Function

	Public Function f_AddinDirectory() As String
		Return Replace(strDirectoryAddin, "%20", " ")
	End Function

	Public Function f_StaticDefaultTargetMap() As String

		Dim REG_location As String = "HKEY_CURRENT_USER\Software\Olympic\TaskQ\Settings"
		Dim strStaticMapPath As String = ""

		' Presence is tested with a Nothing default, so an absent value shows the message and the
		' function returns an empty string.
		If My.Computer.Registry.GetValue(REG_location, "DefaultTaskInboxMap", Nothing) IsNot Nothing Then
			strStaticMapPath = Registry.GetValue(REG_location, "DefaultTaskInboxMap", "")
		Else
			MsgBox("There is an issue locating the Default Task-Q Inbox Map. Task-Q may not have installed correctly. Please try again and contact support if the problem is not resolved")
		End If

		Return strStaticMapPath

	End Function

	Public Function f_GetDefaultTargetMap() As String

		Dim REG_location As String = "HKEY_CURRENT_USER\Software\Olympic\TaskQ\Settings"
		Dim strMapPath As String = ""

		' In Visual Basic a Nothing string equals "", so an absent or empty value falls through:
		' the user's own map wins, then the installed default, else a message and an empty path.
		If Not My.Computer.Registry.GetValue(REG_location, "UserDefinedDefaultTaskInboxMap", Nothing) = "" Then
			strMapPath = Registry.GetValue(REG_location, "UserDefinedDefaultTaskInboxMap", "")
		ElseIf Not My.Computer.Registry.GetValue(REG_location, "DefaultTaskInboxMap", Nothing) = "" Then
			strMapPath = Registry.GetValue(REG_location, "DefaultTaskInboxMap", "")
		Else
			MsgBox("There is an issue locating the Default Task-Q Inbox Map. Task-Q may not have installed correctly. Please try again and contact support if the problem is not resolved")
		End If

		Return strMapPath

	End Function

    Public Sub ClearVariables()

		strTaskDescription = String.Empty
		' The map part goes back to the saved original rather than to empty, and the target map
		' fields are kept across captures.
		strNameTaskMapPart = strOriginalMapPart
		strTaskPriority = String.Empty
		strTaskProgress = String.Empty
		strTaskDateType = String.Empty
		datTaskDate = String.Empty
		intTaskDuration = String.Empty
		strTaskDurationUnit = String.Empty
		boolTaskMilestone = False
		boolClipboardNotes = False
		boolClipboardHyperlink = False
		strTaskResources = String.Empty
		datTaskRecorded = String.Empty

	End Sub

	Public Function CountTasks() As Integer

		Dim x As Integer = 0
		Dim xmlDoc As XmlDocument
		Dim tasksNode As XmlNode

		If File.Exists(strFileXmlTaskQueueList) Then
			Try
				xmlDoc = New XmlDocument()
				xmlDoc.Load(strFileXmlTaskQueueList)
				tasksNode = xmlDoc.SelectSingleNode("MyTasks")

				' Enumerating an XmlNode walks its direct children, so each child of MyTasks
				' counts once whatever its name.
				For Each node In tasksNode
					x += 1
				Next

			Catch ex As Exception
				' A parse error, or a missing MyTasks root that leaves tasksNode as Nothing, ends
				' here and reports zero.
				x = 0

			End Try
		End If

		Return x

	End Function

End Module
