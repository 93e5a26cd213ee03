Option Strict Off
Option Explicit On
Imports DPUruNet

''' <summary>
''' Confirms a manager by loading every user's fingerprint template from fpdata.txt and starting an
''' asynchronous capture whose callback identifies the finger. It then pumps messages until either
''' the typed pass phrase matches the salted hash in the registry or the callback reports a match on
''' the user named "manager". The callback and the loop communicate only through the managergood and
''' usernogood flags. ReadAllUsers must fill the lists before capture starts, so that template
''' indexes line up with names.
''' </summary>
Module Module2

    ''' <summary>
    ''' UserFP and Username are parallel, with one entry per record. UserData is not parallel,
    ''' because a track record adds thirteen entries to it.
    ''' </summary>
    Private UserFP As New List(Of DPUruNet.Fmd)
    Private Username As New List(Of String)
    Private UserData As New List(Of String)

    Public stu, stud As String

    Public cr As Reader
    Private c As Color
    Private managergood As Boolean = False
    Private usernogood As Boolean = True

    Public Sub ManagerCheck()
        PostMsg("Manager, place your finger on the scanner" & vbCrLf & "or type in the pass phrase.", Color.Black, Color.Gainsboro)
        managergood = False
        ReadAllUsers()

        Form_Main.OpenReader()
        ' Captures arrive on OnCapturedManager while the loop below keeps pumping messages. The
        ' reader is kept in cr so the callback can restore it before cancelling.
        Form_Main.StartCaptureAsync(AddressOf OnCapturedManager)
        cr = Form_Main.CurrentReader

        Dim secret As String = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\software\norvora\fp", "MgrOverride", Nothing)

        Do
            Application.DoEvents()
            ' The salt is the text before ":" in the stored value, and the typed text hashed with
            ' it must equal the whole stored string. With no stored value, only a fingerprint can
            ' pass.
            If (Not String.IsNullOrEmpty(secret) AndAlso String.Equals(PhraseHash(Form2.TextBox1.Text, secret.Split(":"c)(0)), secret, StringComparison.Ordinal)) Or managergood Then
                Form2.Dispose()
                Exit Do
            ElseIf usernogood = False Then
                usernogood = True
                c = Form2.Panel1.BackColor
                Form2.Panel1.BackColor = Color.Red
                Form2.Refresh()
                Threading.Thread.Sleep(500)
                Form2.Dispose()
                Form2.Show()
                PostMsg("Manager, place your finger on the scanner" & vbCrLf & "or type in the pass phrase.", Color.Black, Color.Gainsboro)
            End If
        Loop
    End Sub

    Public Sub OnCapturedManager(ByVal captureResult As CaptureResult)
        ' STEP 1: Check capture quality and if bad abort verify
        If Not Form_Main.CheckCaptureResult(captureResult) Then Exit Sub
        Dim resultConversion As DataResult(Of Fmd) = FeatureExtraction.CreateFmdFromFid(captureResult.Data, Constants.Formats.Fmd.ANSI)

        Dim thisFmd As Fmd = Nothing
        ' STEP 3: Check for quality result
        If resultConversion.ResultCode = Constants.ResultCode.DP_SUCCESS Then
            Beep()
            Dim result As Object
            Dim thresholdScore As Integer = 21475
            thisFmd = resultConversion.Data
            ' Asks for up to two candidates scoring within the threshold against the loaded
            ' templates.
            result = Comparison.Identify(thisFmd, 0, UserFP, thresholdScore, 2)

            If result.ResultCode <> Constants.ResultCode.DP_SUCCESS Then
                Exit Sub
            End If
            Dim matches As Integer = result.Indexes.Length
            Dim match As Integer

            ' Exactly one candidate is required. Zero or two candidates set usernogood False and
            ' trigger the red flash, while one candidate whose name is not "manager" (in any case)
            ' is silently ignored.
            If matches = 1 Then
                match = result.Indexes(0)(0)
                If LCase(Username(match)) = "manager" Then
                    If Form_Main.CurrentReader Is Nothing Then Form_Main.CurrentReader = cr
                    Form_Main.CancelCaptureAndCloseReader(AddressOf OnCapturedManager)
                    managergood = True
                End If
            Else
                usernogood = False
            End If
        End If
    End Sub

    Private Sub ReadAllUsers()
        ' Defaults to c:\fpdata when no location is stored.
        Dim dbl As String = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\software\norvora\fp", "dbloc", "c:\fpdata")
        If Mid(dbl, dbl.Length, 1) <> "\" Then
            dbl = dbl & "\"
        End If
        Username.Clear()
        UserData.Clear()
        UserFP.Clear()
        If System.IO.File.Exists(dbl & "fpdata.txt") Then
            Dim fs As System.IO.FileStream = Nothing
            Try
                Dim i As Integer
                fs = New System.IO.FileStream(dbl & "fpdata.txt", IO.FileMode.Open)
                Dim Line As String
                Dim sr As New System.IO.StreamReader(fs)
                Do
                    Line = sr.ReadLine
                    If Line = "" Then
                        sr.Close()  '  close the file
                        fs.Close()
                        Exit Do
                    End If
                    Username.Add(Line)   '  add username to the list
                    Line = sr.ReadLine  '  get the first data line
                    If Line.StartsWith("simple:") = True Then  '  simple data is a single line
                        UserData.Add(Line)
                    Else
                        ' This makes thirteen data lines in all, matching the layout ModifyUser
                        ' writes.
                        UserData.Add(Line)  '  otherwise, add this line and the next 12 lines of track data
                        For i = 1 To 12
                            UserData.Add(sr.ReadLine)
                        Next
                    End If
                    Line = sr.ReadLine
                    ' The line after the data is the template XML.
                    UserFP.Add(Fmd.DeserializeXml(Line)) '  Add the fmd to the list of FMDs
                Loop
            Catch ex As Exception
                ' On error, the lists keep whatever records were read before it occurred.
                MsgBox(ex.ToString)
                If fs IsNot Nothing Then fs.Close()
            End Try
        End If
    End Sub
    Public Sub PostMsg(ByVal Message, ByVal fColor, ByVal bColor)
        Form2.Label1.ForeColor = fColor
        Form2.Label1.Text = Message
        Form2.Label1.BackColor = bColor
        Form2.Show()
        Form2.TextBox1.SendToBack()
        Form2.BringToFront()
        Form2.TextBox1.Focus()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The same busy-wait as Module1.Wait, pumping messages until the seconds have passed.
    ''' </summary>
    Public Sub Wait(ByVal seconds As Object)
        Dim endTime As Date
        Dim startTime As Date = Now

        endTime = startTime.AddSeconds(seconds)
        Do While Now < endTime
            Application.DoEvents()
        Loop
    End Sub

End Module
