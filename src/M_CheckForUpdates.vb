' Checks a web server for a newer release and offers to open a download page. Version builds the
' major.minor part of the assembly's file version. CheckUpdates puts that into a per-version text
' file address and probes it with UrlIsValid. CheckUpdates1 asks the user and starts the download
' page when CheckUpdates reports an update.
Imports System.Net
Imports System.Diagnostics
Imports System.Reflection
Imports System.Security.Cryptography
Imports Microsoft.Win32

Module M_CheckForUpdates

    Public Sub CheckForMapUpdate()



    End Sub


    Function Version() As String

        'Require a imports statement for System.Diagnostics and System.Reflection
        Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly.Location)

        Return fvi.FileMajorPart & "." & fvi.FileMinorPart

    End Function


    Function CheckUpdates() As Boolean

        Dim strVersionURL As String = "https://www.vendor-updates.example/addin_updates/TQ." & Version() & ".txt"
        Dim isInternet As Boolean = UrlIsValid("https://www.vendor-updates.example")

        ' Only a reachable site with no file for the current version reports an update; an
        ' existing file, or no connection to the site, gives False.
        If isInternet Then
            If UrlIsValid(strVersionURL) Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

	Function UrlIsValid(ByVal url As String) As Boolean
		If url.ToLower().StartsWith("www.") Then
			url = "https://" & url
		End If
		Dim request As HttpWebRequest = Nothing
		Dim response As HttpWebResponse = Nothing
		Dim result As Boolean
		Try
			request = DirectCast(WebRequest.Create(url), HttpWebRequest)
			response = DirectCast(request.GetResponse(), HttpWebResponse)
			result = True
		Catch ex As Exception
			' Any failure counts as invalid, including an HTTP error status, which GetResponse
			' raises as a WebException.
			result = False
		Finally
			If response IsNot Nothing Then
				response.Close()
			End If
		End Try
		Return result
	End Function


    Public Sub CheckUpdates1()

        If CheckUpdates() Then
            Dim strFileDownloadPage As String = "https://www.vendor-updates.example/download-gateway/downloads-access/"
            Dim results As DialogResult = MessageBox.Show("There is a Task-Q update available!" & vbCrLf & vbCrLf & "Do you want to download it now?", "Task-Q Update", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2, MessageBoxOptions.ServiceNotification)
            If results = DialogResult.Yes Then
                Try
                    Process.Start(strFileDownloadPage)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If

        End If

    End Sub

End Module
