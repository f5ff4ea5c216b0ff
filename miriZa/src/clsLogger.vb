''' <summary>
''' Shows a running log in a RichTextBox and mirrors each timestamped entry into a daily file under
''' clsConfig.strLogPath, hopping to the UI thread when needed.
''' </summary>
Friend Class clsLogger
    Private _rtfLog As System.Windows.Forms.RichTextBox
    Private _mstrFileName As String = ""
    Private _mdtFileDate As Date = Date.Now

    Private Delegate Sub fAddToLogDelegate(ByVal MessageType As enuMessageLogType, ByVal strMessage As String)

    Friend Enum enuMessageLogType
        MSG_INFO = 0
        MSG_WARNING = 1
        MSG_ERROR = 2
    End Enum

    ''' <summary>
    ''' FileMode.OpenOrCreate creates an empty file if today's does not exist yet, so the control
    ''' then starts empty instead of the read failing.
    ''' </summary>
    Friend Sub New(ByRef rtfLog As RichTextBox)
        Dim objFileStream As System.IO.FileStream
        Dim objStreamReader As System.IO.StreamReader

        _rtfLog = rtfLog

        If Not IO.Directory.Exists(clsConfig.strLogPath) Then
            IO.Directory.CreateDirectory(clsConfig.strLogPath)
        End If

        _mstrFileName = Format(Date.Now, "yyyyMMdd") & ".log"
        _mdtFileDate = Date.Now

        objFileStream = New System.IO.FileStream(clsConfig.strLogPath & "\" & _mstrFileName, IO.FileMode.OpenOrCreate, IO.FileAccess.Read)
        objStreamReader = New System.IO.StreamReader(objFileStream)
        rtfLog.Text = objStreamReader.ReadToEnd()
        objStreamReader.Close()
        objFileStream.Close()

    End Sub

    Friend Function fAddToLog(ByVal MessageType As enuMessageLogType, ByVal strMessage As String) As Boolean
        Dim blnAddLogOK As Boolean = False

        ' Off the UI thread, the call is re-run on the control's thread through Invoke. That inner
        ' call does the work, but this outer call returns False because the Invoke result is
        ' discarded.
        If _rtfLog.InvokeRequired Then
            Dim s(1) As Object
            s(0) = MessageType
            s(1) = strMessage
            _rtfLog.Invoke(New fAddToLogDelegate(AddressOf fAddToLog), s)
        Else
            strMessage = "[" & Format(Date.Now, "HH:mm:ss") & "] " & strMessage


            ' _mdtFileDate keeps the construction time and is not updated, so this compares full
            ' timestamps and recomputes the name on practically every call, keeping the file tied
            ' to the current day.
            If Date.Now <> _mdtFileDate Then
                _mstrFileName = Format(Date.Now, "yyyyMMdd") & ".log"
            End If

            Dim objFileStreamLog As New System.IO.FileStream(clsConfig.strLogPath & "\" & _mstrFileName, IO.FileMode.Append, IO.FileAccess.Write)
            Dim objStreamWriter As New System.IO.StreamWriter(objFileStreamLog)
            objStreamWriter.WriteLine(strMessage)
            objStreamWriter.Close()
            objFileStreamLog.Close()

            _rtfLog.Text = _rtfLog.Text & strMessage & ControlChars.NewLine

            blnAddLogOK = True

            ' Moving the caret to the end and scrolling keeps the newest entry visible after the
            ' text is replaced.
            _rtfLog.SelectionStart = _rtfLog.TextLength
            _rtfLog.SelectionLength = 0
            _rtfLog.ScrollToCaret()
        End If

        Return blnAddLogOK
    End Function

End Class
