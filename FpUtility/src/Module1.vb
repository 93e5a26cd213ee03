Option Compare Binary
''' <summary>
''' Holds the state shared across the utility's forms and the routines that move between them.
''' ShowEdit hands a value to Form3 for editing, FormReset and ClearMsrData return Form1 to its
''' empty add-user state, and ModifyUser rewrites one user's record in fpdata.txt. Each record in
''' that file is a user id line, then either one "simple:" line or thirteen tagged track lines, then
''' one more line that Module2 reads as a fingerprint template. ModifyUser writes the new file to
''' fpdatax.txt first and copies it over fpdata.txt only after the whole file has been written, then
''' saves the manager settings to the registry and resets the form. ConnectToServer needs DBL set to
''' the database path before it is called.
''' </summary>
Module Module1
    ''' <summary>
    ''' Stays 255 until ShowEdit records which button opened the editor.
    ''' </summary>
    Public ButtonNumber As Byte = 255
    Public cursample As Short
    Public UserData As String
    Public MSRadvanceFlag As Boolean = False
    ''' <summary>
    ''' Both screen sizes are read once, when the module is first used, and do not follow later
    ''' display changes.
    ''' </summary>
    Public ScreenWidth As Integer = Screen.PrimaryScreen.Bounds.Width
    Public ScreenHeight As Integer = Screen.PrimaryScreen.Bounds.Height


    Public strUserId As String
    Public strUserData As String
    Public strSavedUserData As String
    Public strCurrentUserData As String
    Public bi As Byte
    Public DBL As String
    Public fFpIdentify As Boolean

    ''' <summary>
    ''' The parameters are untyped, so they arrive as Object. The whole text is preselected up to
    ''' Form3.EndofText so that typing replaces it. This routine only ever sets MSRadvanceFlag to
    ''' True and does not clear it.
    ''' </summary>
    Public Sub ShowEdit(ByVal Bnum, ByVal ShowData, ByVal MSRAdvancef, ByVal heading)
        ButtonNumber = Bnum
        Form3.Lb1.Text = heading
        Form3.tb1.Text = ShowData
        Form3.tb1.SelectionStart = 0
        Form3.tb1.SelectionLength = Form3.EndofText
        If MSRAdvancef = True Then
            MSRadvanceFlag = True
            MsrAdvance.Hide()
        End If
        Form3.DrawTextUpper()
        Form1.Hide()
        Form3.Show()
    End Sub

    Public Sub ClearMsrData()
        ' Nothing is cleared while CheckBox1 is ticked, so in that case FormReset keeps the
        ' previous MSR settings.
        If Form1.CheckBox1.Checked = False Then
            MsrAdvance.MsrDataPreamble.Text = ""
            MsrAdvance.Track1Preamble.Text = ""
            Form1.SentinelCheckBox.Checked = True
            Form1.Track1.Text = ""
            MsrAdvance.Track1Postamble.Text = ""
            MsrAdvance.TrackSeparator.Text = ""
            MsrAdvance.Track2Preamble.Text = ""
            Form1.Track2.Text = ""
            MsrAdvance.Track2Postamble.Text = ""
            MsrAdvance.Track3Preamble.Text = ""
            Form1.Track3.Text = ""
            MsrAdvance.Track3Postamble.Text = ""
            MsrAdvance.MsrDataPostamble.Text = ""
            ' The terminator is reset to "^M" instead of being left empty like the other fields.
            MsrAdvance.EndofDataTerminator.Text = "^M"
        End If
    End Sub

    Public Sub ModifyUser(ByVal strUser)
        ' Makes sure the folder ends in a backslash, so the file names below can be appended
        ' directly.
        If Mid(Form1.DBLocation.Text, Form1.DBLocation.Text.Length, 1) <> "\" Then
            Form1.DBLocation.Text = Form1.DBLocation.Text & "\"
        End If

        Dim fs As New System.IO.FileStream(Form1.DBLocation.Text & "fpdata.txt", IO.FileMode.Open)
        Dim sr As New System.IO.StreamReader(fs)
        Dim Line As String

        ' Any leftover temporary file is removed so that the Append mode below starts from an
        ' empty file.
        If System.IO.File.Exists(Form1.DBLocation.Text & "fpdatax.txt") Then
            System.IO.File.Delete(Form1.DBLocation.Text & "fpdatax.txt")
        End If

        Dim fsx As New System.IO.FileStream(Form1.DBLocation.Text & "fpdatax.txt", IO.FileMode.Append)
        Dim sx As New System.IO.StreamWriter(fsx)

        Dim i As Integer

        Try
            Do
                Line = sr.ReadLine
                ' ReadLine returns Nothing at end of file, and VB treats Nothing as equal to "",
                ' so either a blank line or the end of the file finishes the copy.
                If Line = "" Then
                    sr.Close()  '  close the file
                    fs.Close()
                    sx.Close()  '  close the file
                    fsx.Close()
                    Exit Do
                End If
                ' The comparison is exact and case-sensitive under Option Compare Binary. For a
                ' track record, the first data line plus thirteen more are copied: the twelve
                ' remaining track lines and the template line.
                If strUser <> Line Then ' copy the unchanged users back to the database file
                    sx.WriteLine(Line)
                    Line = sr.ReadLine
                    If Line.StartsWith("simple:") = True Then
                        sx.WriteLine(Line)
                        sx.WriteLine(sr.ReadLine)
                    Else
                        sx.WriteLine(Line)
                        For i = 1 To 13
                            sx.WriteLine(sr.ReadLine)
                        Next
                    End If
                Else
                    ' For the matching user the old data lines are read past, leaving skipline
                    ' holding the template line. That line is written back after the new data, so
                    ' the stored fingerprint is kept.
                    Dim skipline As String = sr.ReadLine
                    If skipline.StartsWith("simple:") = True Then
                        skipline = sr.ReadLine
                    Else
                        For i = 1 To 13
                            skipline = sr.ReadLine
                        Next
                    End If
                    sx.WriteLine(Line)
                    ' The thirteen tagged lines must keep this order and count, because
                    ' ReadAllUsers reads thirteen data lines before it reads the template.
                    If Form1.RadioButton1.Checked = True Then
                        sx.WriteLine("simple:" & Form1.SimpleData.Text)
                    Else
                        sx.WriteLine("tr1:" & Form1.Track1.Text)
                        sx.WriteLine("tr2:" & Form1.Track2.Text)
                        sx.WriteLine("tr3:" & Form1.Track3.Text)
                        sx.WriteLine("msrpre:" & MsrAdvance.MsrDataPreamble.Text)
                        sx.WriteLine("msrpost:" & MsrAdvance.MsrDataPostamble.Text)
                        sx.WriteLine("tr1pre:" & MsrAdvance.Track1Preamble.Text)
                        sx.WriteLine("tr1post:" & MsrAdvance.Track1Postamble.Text)
                        sx.WriteLine("tr2pre:" & MsrAdvance.Track2Preamble.Text)
                        sx.WriteLine("tr2post:" & MsrAdvance.Track2Postamble.Text)
                        sx.WriteLine("tr3pre:" & MsrAdvance.Track3Preamble.Text)
                        sx.WriteLine("tr3post:" & MsrAdvance.Track3Postamble.Text)
                        sx.WriteLine("trsep:" & MsrAdvance.TrackSeparator.Text)
                        sx.WriteLine("eod:" & MsrAdvance.EndofDataTerminator.Text)
                    End If
                    sx.WriteLine(skipline)
                End If
            Loop
        Catch ex As Exception
            ' On any failure fpdata.txt is not replaced, so the database keeps its previous
            ' contents.
            MsgBox(ex.ToString)
            sr.Close()
            sx.Close()
            Exit Sub
        End Try

        If Form1.MgrCheck.Checked = True Then
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\software\norvora\fp", "MgrOnly", "yes")
            ' StoredPhrase hashes a newly typed phrase but passes the value already stored in the
            ' registry through unchanged.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\software\norvora\fp", "MgrOverride", StoredPhrase(Form1.Override.Text))
        Else
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\software\norvora\fp", "MgrOnly", "no")
        End If
        ' The hidden attribute is cleared before the overwrite and set again after it.
        System.IO.File.SetAttributes(Form1.DBLocation.Text & "fpdata.txt", IO.FileAttributes.Normal)
        System.IO.File.Copy(Form1.DBLocation.Text & "fpdatax.txt", Form1.DBLocation.Text & "fpdata.txt", True)
        System.IO.File.Delete(Form1.DBLocation.Text & "fpdatax.txt")
        System.IO.File.SetAttributes(Form1.DBLocation.Text & "fpdata.txt", IO.FileAttributes.Hidden)
        FormReset()
    End Sub

    ''' <summary>
    ''' Clears the four sample pictures and their dots, disables the edit buttons, and puts the form
    ''' back into add-new-user mode.
    ''' </summary>
    Public Sub FormReset()
        Form1.msrdataokay = False
        cursample = 0
        Form1.HideQuality()
        Form1._picSample_0.Image = Nothing
        Form1._dot_0.Visible = False
        Form1._picSample_1.Image = Nothing
        Form1._dot_1.Visible = False
        Form1._picSample_2.Image = Nothing
        Form1._dot_2.Visible = False
        Form1._picSample_3.Image = Nothing
        Form1._dot_3.Visible = False
        Form1.btnSaveUser.Enabled = False
        Form1.SimpleData.Enabled = False
        Form1.btnSaveUser.Enabled = False
        Form1.btnCancel.Enabled = False
        Form1.btnDeleteUser.Enabled = False
        Form1.ListBox1.SelectedIndex = -1
        Form1.UserId.Text = ""
        Form1.SimpleData.Text = ""
        Form1.SimpleData.Enabled = False
        Form1.Timer1.Enabled = False

        ' Whether the MSR fields are cleared depends on CheckBox1, as described in ClearMsrData.
        ClearMsrData()

        Form1.RadioButton1.Enabled = True
        Form1.RadioButton2.Enabled = True
        Form1.RadioButton3.Enabled = True
        Form1.SentinelCheckBox.Checked = True
        Form1.LRCCheckBox.Checked = False
        Form1.btnSaveUser.Text = "Add New User"
        Form1.lblMessages.Text = ""
        Form1.grpUserId.Enabled = True
        Form1.grpDatabaseLocation.Enabled = True
        Form1.grpMSRData.Enabled = True
        Form1.grpDataType.Enabled = True
        Form1.grpUserIds.Enabled = True
        Form1.grpSimpleData.Enabled = True
        Form1.ManagerAccess.Visible = False
        Form1.grpUserIds.Enabled = True
        ' Pumps messages so the cleared controls repaint before the caller continues.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' XORs together, for each character, its Val value minus cTrk, and Val gives 0 for a
    ''' non-digit. For example, "12" with cTrk 0 gives 1 Xor 0 = 1, then 2 Xor 1 = 3.
    ''' </summary>
    Private Function MakeLRC(ByVal strData, ByVal cTrk) As Byte

        Dim i
        Dim LRC As Byte = 0

        For i = 1 To strData.length
            LRC = (Val(Mid(strData, i, 1)) - cTrk) Xor LRC
        Next

        Return LRC
    End Function


    ''' <summary>
    ''' Busy-waits while pumping messages so the UI stays responsive. AddSeconds converts seconds to
    ''' Double, so fractional waits work.
    ''' </summary>
    Public Sub Wait(ByVal seconds As Object)
        Dim endTime As Date
        Dim startTime As Date = Now

        endTime = startTime.AddSeconds(seconds)
        Do While Now < endTime
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' The override phrase as the registry keeps it: a salt, ":" and the salted SHA-256 hash, so the
    ''' phrase itself is never stored. A phrase that is already the stored value is kept as it is.
    ''' </summary>
    Public Function StoredPhrase(ByVal phrase As String) As String
        ' A value equal to the one the registry already holds is taken to be the stored hash.
        ' Saving again without retyping therefore does not hash it a second time.
        If phrase = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\software\norvora\fp", "MgrOverride", Nothing) Then Return phrase
        ' The "N" format gives 32 hexadecimal digits, so the salt never contains the ":" that
        ' separates it from the hash.
        Return PhraseHash(phrase, Guid.NewGuid().ToString("N"))
    End Function

    ''' <summary>
    ''' The salt is placed in front of the phrase before UTF-8 encoding and also leads the result. A
    ''' verifier can split on ":" to recover the salt and recompute the same string, as ManagerCheck
    ''' does.
    ''' </summary>
    Public Function PhraseHash(ByVal phrase As String, ByVal salt As String) As String
        Using sha As Security.Cryptography.SHA256 = Security.Cryptography.SHA256.Create()
            Return salt & ":" & Convert.ToBase64String(sha.ComputeHash(Text.Encoding.UTF8.GetBytes(salt & phrase)))
        End Using
    End Function

    ''' <summary>
    ''' Returns True when a problem was reported to the user and GetUsers was skipped; otherwise it
    ''' loads the users and returns False. Only locations starting with "\\" are checked, and the
    ''' path used comes from DBL, not from the text box.
    ''' </summary>
    Public Function ConnectToServer() As Boolean
        ConnectToServer = False
        If Form1.DBLocation.Text.StartsWith("\\") Then
            Try
                ' The server is the text between the leading "\\" and the next backslash. For DBL
                ' "\\srv\share", Mid gives "srv\share", IndexOf finds 3, and server becomes "srv".
                Dim server As String = Mid(DBL, 3, DBL.Length - 2)
                If server.IndexOf("\") = -1 Then
                    MsgBox("Missing Directory Name", MsgBoxStyle.OkOnly, vbNullString)
                    Return True
                Else
                    server = Mid(server, 1, server.IndexOf("\"))
                    Form4.Show()  ' bring up the splash screen
                    Form4.Label1.Text = "Locating Server \\" & server
                    Form4.Label1.Top = (Form4.Height / 2) - Form4.Label1.Height / 2
                    Form4.Label1.Left = (Form4.Width / 2) - Form4.Label1.Width / 2
                    Application.DoEvents()
                    Dim yesno As Boolean
                    ' A ping that throws is treated the same as one that gets no reply.
                    Try
                        yesno = My.Computer.Network.Ping(server)
                    Catch ex As Exception
                    End Try
                    If yesno = False Then
                        Form4.Hide()
                        MsgBox("Could not locate server \\" & server)
                        Return True
                    Else
                        Form4.Label1.Text = "Checking for Write Access"
                        Application.DoEvents()
                        Try
                            ' Write access is proven by creating and then deleting a test file in
                            ' the folder.
                            System.IO.File.Create(DBL & "\test.txt").Close()
                            Wait(3)
                            System.IO.File.Delete(DBL & "\test.txt")
                            Form4.Hide()
                        Catch ex As Exception
                            ' An error whose text mentions "not found" is reported as a sharing
                            ' problem; any other error shows the full exception.
                            If LCase(ex.ToString).Contains("not found") Or LCase(ex.ToString).Contains("notfound") Then
                                Form4.Hide()
                                MsgBox("Could not access directory " & DBL & vbCrLf & "Is it shared with R/W privileges?")
                                Return True
                            Else
                                MsgBox(ex.ToString)
                                Return True
                            End If
                        End Try
                    End If
                End If
            Catch ex As Exception
                ' An unexpected error is shown, then execution falls through to GetUsers and the
                ' function returns False.
                MsgBox(ex.ToString)
            End Try
        End If
        Form1.GetUsers()
    End Function

    Public Sub GetregistryDBL()
        Dim strDBL As String = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\software\norvora\fp", "dbloc", Nothing)
        ' Comparing a string with Nothing also matches "", so a missing or empty registry value
        ' leaves the text box as it is.
        If strDBL <> Nothing Then
            Form1.DBLocation.Text = strDBL
        End If
    End Sub

    Public Sub CheckForFPIdentify()
        Dim ps As Process()
        Dim i As Process
        ' fFpIdentify ends True only if at least one process with that name is running, and
        ' Send.Button1_Click runs once for each such process.
        ps = Process.GetProcessesByName("fpidentify")
        fFpIdentify = False
        For Each i In ps
            Send.Button1_Click(Nothing, Nothing)
            fFpIdentify = True
        Next
    End Sub
End Module
