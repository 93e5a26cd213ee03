' Enrolls users by fingerprint on a DPUruNet reader and stores each one, with either simple text
' data or magnetic-stripe track data, as a block of lines in a hidden fpdata.txt in the folder
' shown in DBLocation. Adding a user builds the ten stripe-format lines, opens the reader and
' starts an asynchronous capture. Its callback, OnCaptured, turns each scan into an FMD and shows
' it in one of four sample boxes through the thread-marshalling setters. After four scans it tries
' to build the enrollment template, and on success Done saves the record and sets FPDoneFlag,
' which Timer1 acts on from the UI thread. GetUsers, GetUserData, CheckDuplicateData and
' DeleteUser all walk the same record layout line by line.
Imports DPUruNet

Partial Public Class Form1

    ''' <summary>
    ''' Form Delegates
    ''' </summary>
    Private Delegate Sub AddDelegate(ByVal drive As String)
    Public Delegate Sub SetLabel1TextInvoker(ByVal TextToDisplay As String)
    Public Delegate Sub SetLabel1TagInvoker(ByVal TextToDisplay As String)
    Public Delegate Sub SetTextb1(ByVal TextToDisplay As String)
    Public Delegate Sub SetSmp(ByVal TextToDisplay As String)
    Public Delegate Sub SetTr1(ByVal TextToDisplay As String)
    Public Delegate Sub SetTr2(ByVal TextToDisplay As String)
    Public Delegate Sub EDTrack1(ByVal b As Boolean)
    Public Delegate Sub EDTrack2(ByVal b As Boolean)
    Public Delegate Sub SetDot0Invoker(ByVal b As Boolean)
    Public Delegate Sub SetDot1Invoker(ByVal b As Boolean)
    Public Delegate Sub SetDot2Invoker(ByVal b As Boolean)
    Public Delegate Sub SetDot3Invoker(ByVal b As Boolean)
    Public Delegate Sub SetLbl0Invoker(ByVal TextToDisplay As String)
    Public Delegate Sub SetLbl1Invoker(ByVal TextToDisplay As String)
    Public Delegate Sub SetLbl2Invoker(ByVal TextToDisplay As String)
    Public Delegate Sub SetLbl3Invoker(ByVal TextToDisplay As String)
    ''' <summary>
    ''' Appended to the window title in form1_Load.
    ''' </summary>
    Public version As String = "v1.8"
    ''' <summary>
    ''' Set to False at the start of NextOne and assigned nowhere else in this file, so NextOne's
    ''' image-clearing step always runs.
    ''' </summary>
    Dim SQ As Boolean ' Sample quality
    ''' <summary>
    ''' Holds one FMD per successful scan since the last successful enrollment or cancel. While
    ''' enrollment keeps failing it grows past four, and every new attempt uses the whole list.
    ''' </summary>
    Private preenrollmentFmds As List(Of DPUruNet.Fmd) = New List(Of DPUruNet.Fmd)
    ''' <summary>
    ''' Counts scans in the current attempt. It picks the sample box for each scan (1 and 5 go to
    ''' box 0, 2 and 6 to box 1, and so on) and triggers an enrollment attempt at four or more.
    ''' cmdCancel and a successful enrollment reset it.
    ''' </summary>
    Private count As Integer
    ''' <summary>
    ''' Incremented and reset together with count.
    ''' </summary>
    Private count1 As Integer
    Public Fmds As DPUruNet.Fmd
    Public _sender As Form1
    Public FPDoneFlag As Boolean = False
    ''' <summary>
    ''' The reader that was current when capture started. OnCaptured puts it back into
    ''' Form_Main.CurrentReader if that has been cleared before capture is cancelled.
    ''' </summary>
    Public cr As Reader
    Public grp As Integer = 0
    ''' <summary>
    ''' The ten prefixed stripe-format lines, msrpre through eod. btnAddUser_Click rebuilds them and
    ''' cmdSave writes them after the three track lines. Their order must match the order
    ''' GetUserData and CheckDuplicateData read back.
    ''' </summary>
    Public msrdata As New List(Of String)
    Public msrdataokay As Boolean = False

#Region "Defined"
    Private Shared m_vb6FormDefInstance As Form1
    Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>
    ''' Lazily created default instance. A new Form1 is built when none exists or the last one was
    ''' disposed, and m_InitializingDefInstance is True only while that constructor runs.
    ''' </summary>
    Public Shared Property DefInstance() As Form1
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New Form1()
                m_InitializingDefInstance = False
            End If
            Return m_vb6FormDefInstance
        End Get
        Set(ByVal value As Form1)
            m_vb6FormDefInstance = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Returns the form to its idle state. It clears the samples, quality labels, user fields and
    ''' stripe data, disables the record buttons, stops any capture, and empties the scan list and
    ''' counters. Both callers in this file follow it with FormReset.
    ''' </summary>
    Private Sub cmdCancel()
        HideQuality()
        cursample = 0
        _picSample_0.Image = Nothing
        _dot_0.Visible = False
        _picSample_1.Image = Nothing
        _dot_1.Visible = False
        _picSample_2.Image = Nothing
        _dot_2.Visible = False
        _picSample_3.Image = Nothing
        _dot_3.Visible = False
        UserId.Text = ""
        SimpleData.Text = ""
        btnSaveUser.Enabled = False
        btnDeleteUser.Enabled = False
        btnCancel.Enabled = False
        SimpleData.Enabled = False
        Module1.ClearMsrData()
        grpauto.Visible = True
        ' A capture under way stops, and its scans are dropped, so the next enrolment starts anew.
        If Form_Main.CurrentReader IsNot Nothing Then Form_Main.CancelCaptureAndCloseReader(AddressOf OnCaptured)
        ' The list and both counters are cleared together. A scan left over would join the next
        ' enrolment's template and shift which box shows each scan.
        preenrollmentFmds.Clear()
        count = 0
        count1 = 0
    End Sub

    ''' <summary>
    ''' Appends one record to fpdata.txt: the user id, then either one "simple:" line or the three
    ''' tr1/tr2/tr3 lines plus the ten msrdata lines, then the serialized enrollment blob. A simple
    ''' record is therefore three lines and a stripe record fifteen, which are the counts every
    ''' reader of the file skips by.
    ''' </summary>
    Private Sub cmdSave(ByVal Bblob)
        Dim sr As IO.StreamWriter
        Dim fs As IO.FileStream
        Dim line As String
        Dim x As Integer
        Dim y As Integer
        Dim s As String
        Dim z As Integer


        ' Makes the folder path end in a backslash so file names can be appended directly; the
        ' same step recurs before every file access. An empty path makes Mid's start position
        ' zero, and Mid raises an exception for that.
        If Mid(DBLocation.Text, DBLocation.Text.Length, 1) <> "\" Then DBLocation.Text = DBLocation.Text + "\"

        Try
            If Not IO.Directory.Exists(DBLocation.Text) Then
                IO.Directory.CreateDirectory(DBLocation.Text)
            End If

            ' Write info
            fs = New IO.FileStream(DBLocation.Text + "fpdata.txt", IO.FileMode.Append)
            ' Hidden is set on every save, so a file created by the line above is hidden straight
            ' away.
            IO.File.SetAttributes(DBLocation.Text + "fpdata.txt", IO.FileAttributes.Hidden)
            sr = New IO.StreamWriter(fs)

            ' Writing user id and data
            sr.WriteLine(UserId.Text)
            If RadioButton1.Checked Then
                sr.WriteLine("simple:" + SimpleData.Text)
            Else
                sr.WriteLine("tr1:" + Track1.Text)
                sr.WriteLine("tr2:" + Track2.Text)
                sr.WriteLine("tr3:" + Track3.Text)
                For Each line In msrdata
                    sr.WriteLine(line)
                Next
            End If
            ' The blob must fit on one line, because the readers take the single line after the
            ' last data line as the blob.
            sr.WriteLine(Bblob)

            ' Closing the writer flushes the buffered record before the stream closes.
            sr.Close()
            fs.Close()

            ' With auto numbering on, the counter in TextBox1 is incremented, zero-padded back to
            ' its original width, and copied into the track fields chosen by RadioButton4 (track
            ' 1), RadioButton5 (track 2) or RadioButton6 (both), ready for the next user. For
            ' example, "00000041" has width 8; 41 + 1 = 42, and the first 8 - 2 = 6 zeros give
            ' "000000" + "42" = "00000042".
            If CheckBox1.Checked = True Then
                y = TextBox1.Text.Length
                ' CInt raises an exception for text that is not a number. The Catch below shows
                ' it, and by then the record has already been written.
                x = CInt(TextBox1.Text)
                s = "00000000000000000000000"
                x = x + 1
                z = x
                ' If the new number has more digits than the original text, such as "99" becoming
                ' 100, the length y - z.ToString.Length is negative. Mid then raises an exception,
                ' and the Catch below reports it after the record is saved.
                SetTextBox1(Mid(s, 1, y - z.ToString.Length) + z.ToString)
                If RadioButton1.Checked = False Then
                    If RadioButton4.Checked = True Then
                        SetTrack1Text(Mid(s, 1, y - z.ToString.Length) + z.ToString)
                    End If
                    If RadioButton5.Checked = True Then
                        SetTrack2Text(Mid(s, 1, y - z.ToString.Length) + z.ToString)
                    End If
                    If RadioButton6.Checked = True Then
                        SetTrack1Text(Mid(s, 1, y - z.ToString.Length) + z.ToString)
                        SetTrack2Text(Mid(s, 1, y - z.ToString.Length) + z.ToString)
                    End If
                    ' With track 2 mirroring track 1, Track2 is enabled and gets the same number
                    ' as well.
                    If CheckBox2.Checked = True Then
                        EDtr2(True)
                        SetTrack2Text(Mid(s, 1, y - z.ToString.Length) + z.ToString)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure, from folder creation to numbering, ends here. The full exception text
            ' is shown and nothing is rethrown.
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' ASCIIEncoding decodes bytes above 127 as "?", so non-ASCII data does not survive a round
    ''' trip through these two functions.
    ''' </summary>
    Public Function ArrayToString(ByVal array1) As String
        Dim enc As System.Text.ASCIIEncoding = New System.Text.ASCIIEncoding()
        Return enc.GetString(array1)
    End Function

    ''' <summary>
    ''' Characters outside ASCII are encoded as the byte for "?" (63).
    ''' </summary>
    Public Function StrToByteArray(ByVal str As String) As Byte()
        Dim enc As System.Text.ASCIIEncoding = New System.Text.ASCIIEncoding()
        Return enc.GetBytes(str)
    End Function

    ''' <summary>
    ''' Sets up the form. It fills the user list from the stored folder, takes the first attached
    ''' reader, loads the auto-number counter and manager settings from the registry, and runs
    ''' ManagerCheck when manager-only mode is on.
    ''' </summary>
    Private Sub form1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.Text += "  " + version

        ' Start UI
        CheckForFPIdentify()

        ' Both data groups share one position. The data type radio buttons switch which one is
        ' visible.
        grpSimpleData.Top = grpMSRData.Top
        btnSaveUser.Text = "Add New User"
        Form3.MakeKeyBoard()
        GetregistryDBL()
        ' GetUsers reads from whatever folder DBLocation holds at this point, and it adds a
        ' trailing backslash when one is missing.
        GetUsers()

        cursample = 0
        btnSaveUser.Enabled = False
        SimpleData.Enabled = False
        btnDeleteUser.Enabled = False
        UserId.Text = ""
        SimpleData.Text = ""
        lblMessages.Text = ""
        HideQuality()
        ' If this changes the button's state, its CheckedChanged handler runs. That handler
        ' empties the preamble and separator fields and sets the terminator.
        RadioButton2.Checked = True ' MSR Emulation

        ' Copied after GetUsers, so the path already ends in a backslash.
        DBL = DBLocation.Text

        ' Only the first reader found is used. With no reader attached, CurrentReader is left
        ' Nothing.
        Dim readers As ReaderCollection = ReaderCollection.GetReaders()

        ' Dispose of any existing reader.
        If Form_Main.CurrentReader IsNot Nothing Then
            Form_Main.CurrentReader.Dispose()
            Form_Main.CurrentReader = Nothing
        End If

        ' Set the current reader.
        If readers.Count > 0 Then Form_Main.CurrentReader = readers(0)

        Dim x As String

        ' GetValue returns Nothing when the key or value is missing, and Nothing compares equal to
        ' "". A missing counter therefore starts at 00000001, and the length of this text sets the
        ' padding width that cmdSave keeps.
        x = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\software\norvora\fp", "autodata", Nothing)

        If x = "" Then x = "00000001"

        TextBox1.Text = x

        ' The override phrase, as stored (see StoredPhrase), comes from the registry only when one
        ' is stored; otherwise the designer text stays.
        If My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\software\norvora\fp", "MgrOverride", Nothing) <> Nothing Then Override.Text = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\software\norvora\fp", "MgrOverride", Nothing)

        ' Anything other than the exact value "yes", including a missing value, leaves
        ' manager-only mode off and the override button disabled.
        If My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\software\norvora\fp", "MgrOnly", Nothing) = "yes" Then
            MgrCheck.Checked = True
            btnOverride.Enabled = True
        Else
            MgrCheck.Checked = False
            btnOverride.Enabled = False
        End If

        If MgrCheck.Checked = True Then
            ' Pending window messages are processed before ManagerCheck runs.
            Application.DoEvents()
            ManagerCheck()
        End If
    End Sub

    ''' <summary>
    ''' Runs after each scan. It advances cursample and moves the prompt dot to the next box: after
    ''' scan 1, dot 1 shows, and after scan 4 the dot wraps back to dot 0. Samples 5 to 8 reuse
    ''' boxes 0 to 3 for a second round. Clearing the label's Tag makes the new prompt show now;
    ''' Timer1 hides it on its next tick and blinks it from there.
    ''' </summary>
    Private Sub NextOne()
        SQ = False
        cursample += 1
        Select Case cursample
            Case 1, 5
                Beep()
                SetLabel1Text("Put the same finger on the sensor again.")
                SetLabel1Tag("")
                SetDot0(False)
                SetDot1(True)
            Case 2, 6
                Beep()
                SetLabel1Text("Put the same finger on the sensor again.")
                SetLabel1Tag("")
                SetDot1(False)
                SetDot2(True)

            Case 3, 7
                Beep()
                SetLabel1Text("Put the same finger on the sensor again.")
                SetLabel1Tag("")
                SetDot2(False)
                SetDot3(True)

            Case 4, 8
                Beep()
                SetLabel1Text("Put the same finger on the sensor again.")
                SetLabel1Tag("")
                SetDot3(False)
                SetDot0(True)

        End Select
        ' This step clears the box the next scan will fill. Reaching 4 wipes all four boxes and
        ' their quality labels, including the fourth scan just shown, ready for a second round. At
        ' cursample 8 nothing is cleared.
        If SQ = False Then
            Select Case cursample
                Case 0
                    _picSample_0.Image = Nothing
                Case 1
                    _picSample_1.Image = Nothing
                Case 2
                    _picSample_2.Image = Nothing
                Case 3
                    _picSample_3.Image = Nothing
                Case 4 ' reset to 0 thru 3
                    _picSample_0.Image = Nothing
                    _picSample_1.Image = Nothing
                    _picSample_2.Image = Nothing
                    _picSample_3.Image = Nothing
                    SetLbl0Text("")
                    SetLbl1Text("")
                    SetLbl2Text("")
                    SetLbl3Text("")

                Case 5
                    _picSample_1.Image = Nothing
                Case 6
                    _picSample_2.Image = Nothing

                Case 7
                    _picSample_3.Image = Nothing

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Saves the finished record, then stores the manager-only setting. The override phrase is
    ''' written through StoredPhrase only while that mode is on. FormReset then clears the form.
    ''' </summary>
    Private Sub Done(ByVal blob As String)
        cmdSave(blob)
        If MgrCheck.Checked = True Then
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\software\norvora\fp", "MgrOnly", "yes")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\software\norvora\fp", "MgrOverride", StoredPhrase(Override.Text))
        Else
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\software\norvora\fp", "MgrOnly", "no")
        End If
        FormReset()
    End Sub

    ''' <summary>
    ''' Rebuilds ListBox1 from the id line of each record and skips the rest. After the id it reads
    ''' the data line; when that line does not start with "simple:", it reads twelve more. One final
    ''' read takes the blob. That gives 3 lines per simple record and 15 per stripe record, matching
    ''' cmdSave.
    ''' </summary>
    Public Sub GetUsers()
        Dim fs As IO.FileStream
        Dim sr As IO.StreamReader
        Dim line As String
        Dim x As Integer


        If Mid(DBLocation.Text, DBLocation.Text.Length, 1) <> "\" Then DBLocation.Text = DBLocation.Text + "\"

        ListBox1.Items.Clear()
        If IO.File.Exists(DBLocation.Text + "fpdata.txt") Then
            Try
                fs = New IO.FileStream(DBLocation.Text + "fpdata.txt", IO.FileMode.Open)
                sr = New IO.StreamReader(fs)

                Do
                    line = sr.ReadLine

                    ' At end of file ReadLine returns Nothing, which VB compares equal to "". The
                    ' loop therefore stops at the end of the file and also at any blank line.
                    If line = "" Then
                        sr.Close()
                        fs.Close()
                        Exit Do
                    End If
                    ' Add duly
                    ListBox1.Items.Add(line)

                    line = sr.ReadLine()
                    If line.StartsWith("simple:") = False Then
                        ' These twelve reads plus the one below cover tr2, tr3, the ten format
                        ' lines and the blob.
                        For x = 1 To 12 'we have 13 lines of data for an msr user
                            line = sr.ReadLine()
                        Next
                    End If

                    line = sr.ReadLine()
                Loop
            Catch ex As Exception
                ' A record cut short leaves line as Nothing, so StartsWith raises an exception.
                ' The list then keeps only the ids read before that point.
                MsgBox(ex.ToString)
                If fs IsNot Nothing Then fs.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Checks if user is already in the systems
    ''' </summary>
    Public Function CheckIfUserExists() As Boolean
        ' Compares case-insensitively against every listed id. On a match it brings the form
        ' forward, reports the clash and clears UserId before returning True.
        Dim i As Object
        Dim x As String
        Dim y As String

        For i = 0 To ListBox1.Items.Count - 1
            x = LCase(UserId.Text)
            y = LCase(ListBox1.Items(i))
            If x = y Then
                Me.Show()
                MsgBox("User " + UserId.Text + ", already exists")
                UserId.Text = ""
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Removes the selected user by copying every other record into fpdatax.txt and then copying
    ''' that file back over fpdata.txt. Ids are compared exactly, case included, and every record
    ''' whose id equals the selection is dropped. If manager-only mode is on and no "manager" id
    ''' remains, the mode is switched off in the form and in the registry.
    ''' </summary>
    Private Sub DeleteUser()
        Dim i As Integer
        Dim fs As IO.FileStream
        Dim sr As IO.StreamReader
        Dim sw As IO.StreamWriter
        Dim fsw As IO.FileStream
        Dim line As String
        Dim line1 As String
        Dim line2 As String

        If Mid(DBLocation.Text, DBLocation.Text.Length, 1) <> "\" Then DBLocation.Text = DBLocation.Text + "\"

        Dim x As Integer = ListBox1.SelectedIndex

        If x = -1 Then
            ' No selectoin made, so cancel
            MsgBox("Please select user first")
            btnDeleteUser.Enabled = False
            btnCancel.Enabled = False
            Exit Sub
        End If

        line = ListBox1.SelectedItem
        ' MsgBox returns vbOK or vbCancel, and x is reused to hold the answer.
        x = MsgBox("Delete " + line + "?", vbOKCancel)

        If x = vbCancel Then
            ListBox1.SelectedIndex = -1
            UserId.Focus()
            btnDeleteUser.Enabled = False
            btnCancel.Enabled = False
            Exit Sub
        End If

        '
        ' OK, so go through the database.. make another file. non matches write to file, match then skip letting file function write it down
        '

        If Mid(DBLocation.Text, DBLocation.Text.Length, 1) <> "\" Then DBLocation.Text = DBLocation.Text + "\"

        ' READING IN 
        ' BRING OVER ALL BUT MATCH 
        fs = New IO.FileStream(DBLocation.Text + "fpdata.txt", IO.FileMode.Open)
        sr = New IO.StreamReader(fs)

        ' WRITING TO THIS DATABASE
        If IO.File.Exists(DBLocation.Text + "fpdatax.txt") Then IO.File.Delete(DBLocation.Text + "fpdatax.txt")
        fsw = New IO.FileStream(DBLocation.Text + "fpdatax.txt", IO.FileMode.Append)
        sw = New IO.StreamWriter(fsw)

        Try

            Do

                ' write to x - file x
                line1 = sr.ReadLine

                ' The same end test as GetUsers: end of file or a blank line.
                If line1 = "" Then

                    ' Done, only when file is empty
                    sr.Close()
                    fs.Close()

                    sw.Close()
                    fsw.Close()
                    Exit Do

                End If
                ' first line of input read
                If line1 <> line Then

                    line2 = sr.ReadLine

                    ' A kept record is copied line for line, and its second line decides the
                    ' length. After "simple:" one more line, the blob, follows. Otherwise thirteen
                    ' more follow: tr2, tr3, the ten format lines and the blob.
                    If line2.StartsWith("simple:") Then
                        sw.WriteLine(line1)
                        sw.WriteLine(line2)
                        line2 = sr.ReadLine()

                        sw.WriteLine(line2)
                    Else

                        sw.WriteLine(line1)
                        sw.WriteLine(line2)

                        For i = 1 To 13
                            line2 = sr.ReadLine()

                            sw.WriteLine(line2)
                        Next

                    End If
                Else

                    ' A matching record is read the same way but not written, which drops it from
                    ' the new file.
                    line2 = sr.ReadLine

                    If line2.StartsWith("simple:") Then
                        line2 = sr.ReadLine()
                    Else

                        For i = 1 To 13
                            line2 = sr.ReadLine()
                        Next
                    End If

                End If

            Loop

        Catch ex As Exception
            ' On failure both readers are closed and the method returns before the copy-back, so
            ' fpdata.txt is left as it was.
            MsgBox(ex.ToString)
            sr.Close()
            sw.Close()
            Exit Sub
        End Try


        ' Hidden is cleared first because File.Copy refuses to overwrite a hidden destination. It
        ' is set again once the copy is done.
        IO.File.SetAttributes(DBLocation.Text + "fpdata.txt", IO.FileAttributes.Normal)
        IO.File.Copy(DBLocation.Text + "fpdatax.txt", DBLocation.Text + "fpdata.txt", True)
        IO.File.Delete(DBLocation.Text + "fpdatax.txt")
        IO.File.SetAttributes(DBLocation.Text + "fpdata.txt", IO.FileAttributes.Hidden)


        ListBox1.Items.Clear()
        GetUsers()

        HideQuality()
        cursample = 0

        ' Exit Sub on the first "manager" id, in any case, keeps manager-only mode on. Only when
        ' no manager remains is the mode turned off.
        If MgrCheck.Checked = True Then
            For i = 0 To ListBox1.Items.Count - 1
                Select Case LCase(ListBox1.Items(i))
                    Case "manager"
                        Exit Sub
                End Select
            Next
            MgrCheck.Checked = False
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\software\norvora\fp", "MgrOnly", "no")
        End If
    End Sub

    ''' <summary>
    ''' Loads the selected user's record into the form. Every line of the file is compared with the
    ''' selected id, not only the id lines. On a match the data line's "simple:" prefix picks the
    ''' simple layout; otherwise the three tracks and the ten format lines are read in the order
    ''' cmdSave wrote them. The blob is not read here, so the scan goes on and compares it like any
    ''' other line.
    ''' </summary>
    Public Sub GetUserData()
        Dim fs As IO.FileStream
        Dim line As String = ListBox1.SelectedItem
        Dim x As String
        Dim length As Integer

        If Mid(DBLocation.Text, DBLocation.Text.Length, 1) <> "\" Then DBLocation.Text = DBLocation.Text + "\"

        If IO.File.Exists(DBLocation.Text + "fpdata.txt") Then
            Try
                fs = New IO.FileStream(DBLocation.Text + "fpdata.txt", IO.FileMode.Open)
                Dim sr As IO.StreamReader = New IO.StreamReader(fs)

                Do
                    x = sr.ReadLine

                    If x = "" Then
                        sr.Close()
                        fs.Close()
                        Exit Do
                    End If

                    ' Add duly
                    If x = line Then
                        btnSaveUser.Text = "Update User"
                        x = sr.ReadLine()
                        If x.StartsWith("simple:") Then
                            ' simple
                            grpSimpleData.Visible = True
                            grpMSRData.Visible = False
                            RadioButton1.Checked = True
                            ' IndexOf is zero-based and Mid is one-based, so IndexOf + 2 is the
                            ' first character after the first colon. For "simple:ABC" the colon is
                            ' at 6, and Mid from 8 gives "ABC".
                            length = x.IndexOf(":") + 2
                            SimpleData.Text = Mid(x, length)
                        Else
                            ' track
                            grpSimpleData.Visible = False
                            grpMSRData.Visible = True

                            length = x.IndexOf(":") + 2
                            Track1.Text = Mid(x, length)
                            x = sr.ReadLine()
                            length = x.IndexOf(":") + 2
                            Track2.Text = Mid(x, length)
                            x = sr.ReadLine()
                            length = x.IndexOf(":") + 2
                            Track3.Text = Mid(x, length)

                            x = sr.ReadLine()
                            length = x.IndexOf(":") + 2
                            ' The data type is set before the fields are filled, since its change
                            ' handler writes defaults into them. A record whose preamble starts
                            ' with "^Q" is shown under RadioButton3; any other track record is
                            ' shown under RadioButton2.
                            If Mid(x, length).StartsWith("^Q") Then
                                RadioButton3.Checked = True
                            Else
                                RadioButton2.Checked = True
                            End If
                            MsrAdvance.MsrDataPreamble.Text = Mid(x, length)

                            x = sr.ReadLine()
                            length = x.IndexOf(":") + 2
                            MsrAdvance.MsrDataPostamble.Text = Mid(x, length)


                            x = sr.ReadLine()
                            length = x.IndexOf(":") + 2
                            MsrAdvance.Track1Preamble.Text = Mid(x, length)

                            x = sr.ReadLine()
                            length = x.IndexOf(":") + 2
                            MsrAdvance.Track1Postamble.Text = Mid(x, length)

                            x = sr.ReadLine()
                            length = x.IndexOf(":") + 2
                            MsrAdvance.Track2Preamble.Text = Mid(x, length)

                            x = sr.ReadLine()
                            length = x.IndexOf(":") + 2
                            MsrAdvance.Track2Postamble.Text = Mid(x, length)

                            x = sr.ReadLine()
                            length = x.IndexOf(":") + 2
                            MsrAdvance.Track3Preamble.Text = Mid(x, length)

                            x = sr.ReadLine()
                            length = x.IndexOf(":") + 2
                            MsrAdvance.Track3Postamble.Text = Mid(x, length)

                            x = sr.ReadLine()
                            length = x.IndexOf(":") + 2
                            MsrAdvance.TrackSeparator.Text = Mid(x, length)

                            x = sr.ReadLine()
                            length = x.IndexOf(":") + 2
                            MsrAdvance.EndofDataTerminator.Text = Mid(x, length)

                        End If
                        btnSaveUser.Enabled = True
                    End If
                Loop
            Catch ex As Exception
                MsgBox(ex.ToString)
                If fs IsNot Nothing Then fs.Close()
            End Try
        End If

        ' Whether the manager panel shows is decided by the text in the id box, in any case, not
        ' by the list selection. For a manager, saving is also enabled.
        If LCase(UserId.Text) = "manager" Then
            ManagerAccess.Show()
            btnSaveUser.Enabled = True
            Exit Sub
        End If
        ManagerAccess.Hide()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' FormReset follows cmdCancel here, as it does after a delete.
        cmdCancel()
        FormReset()
    End Sub

    ''' <summary>
    ''' Writes the text into the quality label of the current box; when cursample is above 3 it
    ''' shows nothing. It sets the labels directly, without the invoker pattern the setters below
    ''' use.
    ''' </summary>
    Private Sub ShowQuality(ByVal qtext)
        Select Case cursample
            Case 0
                _lbl_0.Text = qtext
                _lbl_0.Show()
            Case 1
                _lbl_1.Text = qtext
                _lbl_1.Show()
            Case 2
                _lbl_2.Text = qtext
                _lbl_2.Show()
            Case 3
                _lbl_3.Text = qtext
                _lbl_3.Show()
        End Select
    End Sub

    ''' <summary>
    ''' Only the text is cleared. The labels stay visible, and ShowQuality calls Show when it fills
    ''' them.
    ''' </summary>
    Public Sub HideQuality()
        _lbl_0.Text = ""
        _lbl_1.Text = ""
        _lbl_2.Text = ""
        _lbl_3.Text = ""
    End Sub

    ''' <summary>
    ''' With a user selected, the button updates that user through ModifyUser. Otherwise it starts
    ''' enrolling a new user, unless CheckDuplicateData finds the same data stored and the user
    ''' chooses not to continue.
    ''' </summary>
    Private Sub btnAddUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveUser.Click

        If ListBox1.SelectedIndex <> -1 Then
            ModifyUser(ListBox1.SelectedItem)
            Exit Sub
        End If
        If CheckDuplicateData() Then Exit Sub

        Dim y As Short

        ' Load MSR data
        msrdata.Clear()
        ' The prefixes and their order are the stored format. GetUserData and CheckDuplicateData
        ' read these ten lines back by position, and each one strips everything up to the colon.
        msrdata.Add("msrpre:" + MsrAdvance.MsrDataPreamble.Text)
        msrdata.Add("msrpost:" + MsrAdvance.MsrDataPostamble.Text)
        msrdata.Add("tr1pre:" + MsrAdvance.Track1Preamble.Text)
        msrdata.Add("tr1post:" + MsrAdvance.Track1Postamble.Text)
        msrdata.Add("tr2pre:" + MsrAdvance.Track2Preamble.Text)
        msrdata.Add("tr2post:" + MsrAdvance.Track2Postamble.Text)
        msrdata.Add("tr3pre:" + MsrAdvance.Track3Preamble.Text)
        msrdata.Add("tr3post:" + MsrAdvance.Track3Postamble.Text)
        msrdata.Add("trsep:" + MsrAdvance.TrackSeparator.Text)
        msrdata.Add("eod:" + MsrAdvance.EndofDataTerminator.Text)

        ' OK

        grpSimpleData.Enabled = False
        grpUserId.Enabled = False
        grpMSRData.Enabled = False
        grpDataType.Enabled = False
        grpUserIds.Enabled = False

        If RadioButton1.Checked = True Then
            ' A manager using the simple type with empty data gets a single space, so the stored
            ' line becomes "simple: ".
            If (LCase(UserId.Text) = "manager" And SimpleData.Text = "") Then SimpleData.Text = " "
        End If
        'restart the collection process each time.
        cursample = 0

        ' Clears all four boxes and dots before dot 0 is shown for the first scan.
        For y = 0 To 3

            Select Case y
                Case 0
                    _picSample_0.Image = Nothing
                    _dot_0.Visible = False
                Case 1
                    _picSample_1.Image = Nothing
                    _dot_1.Visible = False
                Case 2
                    _picSample_2.Image = Nothing
                    _dot_2.Visible = False
                Case 3
                    _picSample_3.Image = Nothing
                    _dot_3.Visible = False
            End Select
        Next

        ' Timer1 starts blinking this prompt, and it picks up FPDoneFlag when enrolment finishes.
        Timer1.Enabled = True
        lblMessages.Text = "Put your finger on the sensor."
        lblMessages.Tag = ""
        _dot_0.Visible = True

        btnSaveUser.Enabled = False
        Application.DoEvents()

        HideQuality()
        ' The reader is opened before capture starts. OnCaptured then runs once per scan, and cr
        ' keeps the reader for the shutdown at the end of OnCaptured.
        Form_Main.OpenReader()
        Form_Main.StartCaptureAsync(AddressOf OnCaptured)
        cr = Form_Main.CurrentReader

    End Sub

    Private Sub Button1_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The format editor is shown in place of this form. The values it holds are what msrdata
        ' is built from.
        Me.Hide()
        MsrAdvance.Show()
        MsrAdvance.BringToFront()
    End Sub

    Private Sub btnEditTrack1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditTrack1.Click
        ' ShowEdit's first argument identifies the field being edited. This file passes 0 to 2 for
        ' the tracks, 13 for the user id, 15 for simple data and 16 for the override phrase.
        ShowEdit(0, Track1.Text, False, "Track 1 Data")
    End Sub

    Private Sub btnEditTrack2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditTrack2.Click
        ShowEdit(1, Track2.Text, False, "Track 2 Data")
    End Sub

    Private Sub btnEditTrack3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditTrack3.Click
        ShowEdit(2, Track3.Text, False, "Track 3 Data")
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        ' Selecting a user locks the id and the folder, enables delete and cancel, loads the
        ' record and hides auto numbering. Clearing the selection (-1) changes nothing.
        If ListBox1.SelectedIndex <> -1 Then
            grpUserId.Enabled = False
            grpDatabaseLocation.Enabled = False
            btnDeleteUser.Enabled = True
            btnCancel.Enabled = True
            GetUserData()
            grpauto.Visible = False
            Select Case LCase(ListBox1.SelectedItem)
                Case "manager"
                    ManagerAccess.Show()
                Case Else
                    ManagerAccess.Hide()
            End Select
        End If
    End Sub

    Private Sub btnClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearAll.Click
        Track1.Text = ""
        Track2.Text = ""
        Track3.Text = ""
    End Sub

    Private Sub btnModifyUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RadioButton1.Enabled = True
        RadioButton2.Enabled = True
        RadioButton3.Enabled = True
    End Sub

    Private Sub btnDeleteUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteUser.Click
        ' The delete comes first; cmdCancel and FormReset then clear the form, whether or not a
        ' record was removed.
        DeleteUser()
        cmdCancel()
        FormReset()
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        ' Runs whenever RadioButton3's state changes, whether it is checked or unchecked. It fills
        ' the preamble, terminator and separator with defaults only where they are empty, so
        ' values already present are kept.
        grpSimpleData.Hide()
        If MsrAdvance.MsrDataPreamble.Text = "" Then MsrAdvance.MsrDataPreamble.Text = "^Q^R^S^T"
        If MsrAdvance.EndofDataTerminator.Text = "" Then MsrAdvance.EndofDataTerminator.Text = "^M"
        If MsrAdvance.TrackSeparator.Text = "" Then MsrAdvance.TrackSeparator.Text = "^["
        grpMSRData.Show()
        grpauto.Show()
        UserId.Focus()
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        ' Also runs on both check and uncheck. Unlike RadioButton3 it overwrites: the preamble and
        ' separator become empty and the terminator becomes "^M".
        grpSimpleData.Hide()
        MsrAdvance.MsrDataPreamble.Text = ""
        MsrAdvance.EndofDataTerminator.Text = "^M"
        MsrAdvance.TrackSeparator.Text = ""
        grpMSRData.Show()
        grpauto.Show()
        UserId.Focus()
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' Simple data has no tracks, so the stripe and auto-number groups are hidden.
        grpMSRData.Hide()
        grpauto.Hide()
        grpSimpleData.Show()
        UserId.Focus()
    End Sub

    Private Sub btnUserId_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUserId.Click
        ShowEdit(13, UserId.Text, False, "User ID")
    End Sub

    Private Sub btnDataBaseLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDataBaseLocation.Click
        Dim DialogResult As System.Windows.Forms.DialogResult = FolderBrowserDialog1.ShowDialog()
        If DialogResult = System.Windows.Forms.DialogResult.OK Then
            ' The new folder is used at once to reload the list. It is written to the registry
            ' only by Button2.
            DBLocation.Text = FolderBrowserDialog1.SelectedPath
            GetUsers()
        End If

    End Sub

    Private Sub btnSimple_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSimple.Click

        ShowEdit(15, SimpleData.Text, False, "Simple Data")
    End Sub

    Private Sub btnOverride_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOverride.Click
        ShowEdit(16, Override.Text, False, "Manager Override Phrase")
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Each tick swaps the prompt between Text and Tag, so the message blinks; an empty Tag
        ' means the text is showing now. The tick also polls FPDoneFlag, which OnCaptured sets, so
        ' the reset and list reload run on the UI thread.
        If lblMessages.Tag = "" Then
            lblMessages.Tag = lblMessages.Text
            lblMessages.Text = ""
        Else
            lblMessages.Text = lblMessages.Tag
            lblMessages.Tag = ""
        End If
        If FPDoneFlag = True Then
            FPDoneFlag = False
            FormReset()
            GetUsers()
        End If
    End Sub

    Private Sub SentinelCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SentinelCheckBox.CheckedChanged
        ' Changing an option on a selected user enables the Update button.
        If ListBox1.SelectedIndex <> -1 Then btnSaveUser.Enabled = True
    End Sub

    Private Sub LRCCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LRCCheckBox.CheckedChanged
        If ListBox1.SelectedIndex <> -1 Then btnSaveUser.Enabled = True
    End Sub

    ''' <summary>
    ''' Saves the folder and the counter to the registry. When fFpIdentify is set it starts the
    ''' identify program, choosing the 32-bit program folder when that folder exists. End then stops
    ''' the process at once, without the usual form closing events.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\software\norvora\fp", "dbloc", DBLocation.Text)
        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\software\norvora\fp", "autodata", TextBox1.Text)
        If fFpIdentify Then
            If System.IO.Directory.Exists("c:\program files (x86)") Then
                Process.Start("c:\program files (x86)\norvora retail systems\finger print\fpidentify.exe")
            Else
                Process.Start("c:\program files\norvora retail systems\finger print\fpidentify.exe")
            End If
        End If
        End

    End Sub

    Private Sub MgrCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MgrCheck.CheckedChanged
        ' The override phrase can be edited only while manager-only mode is checked.
        If ListBox1.SelectedIndex <> -1 Then btnSaveUser.Enabled = True
        If MgrCheck.Checked Then
            btnOverride.Enabled = True
        Else
            btnOverride.Enabled = False
        End If

    End Sub

    Private Sub AboutToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        ' Shows the About box without blocking this form.
        AboutBox1.Show()

    End Sub

#Region "Capture to obtain data, and send for processing"

    ''' <summary>
    ''' Capture callback, run once per scan. It converts the image to an ANSI FMD, adds it to
    ''' preenrollmentFmds, shows the image and a quality label in the box chosen by count, and
    ''' advances the prompt. From the fourth scan on it tries to build the enrollment template from
    ''' every collected FMD. On success it stops capture, saves through Done and sets FPDoneFlag; on
    ''' failure it shows dot 0 and waits for another scan.
    ''' </summary>
    Public Sub OnCaptured(ByVal captureResult As CaptureResult)

        Try

            ' Create an fmd from the captured image and throw an error if that fails.
            Dim resultConversion As DataResult(Of Fmd) = FeatureExtraction.CreateFmdFromFid(captureResult.Data, Constants.Formats.Fmd.ANSI)

            ' A failed conversion throws, and the Catch below shows the code and ends the program.
            If resultConversion.ResultCode <> Constants.ResultCode.DP_SUCCESS Then
                count -= 1

                Throw New Exception(resultConversion.ResultCode.ToString)
            End If


            count += 1
            count1 += 1
            preenrollmentFmds.Add(resultConversion.Data)
            ' Scans 5 to 8, which follow failed enrollments, reuse the four boxes. From count 9 on
            ' no case matches, and the scan is only added to the list.
            Select Case count
                Case 1, 5
                    For Each view As Fid.Fiv In captureResult.Data.Views
                        ' Each view's bitmap goes through SendMessage0, which hands it to the UI
                        ' thread before the box is scaled.
                        SendMessage0(Form1.Action0.SendBitmap0, Form_Main.CreateBitmap(view.RawImage, view.Width, view.Height))
                        ScaleImage(_picSample_0, _picSample_0.Image)
                        ' Mid from 4 drops the first three characters of the code's name, so
                        ' DP_SUCCESS is shown as SUCCESS. Only successful conversions reach this
                        ' line.
                        SetLbl0Text(Mid(resultConversion.ResultCode.ToString, 4))
                    Next
                Case 2, 6
                    For Each view As Fid.Fiv In captureResult.Data.Views
                        SendMessage1(Form1.Action1.SendBitmap1, Form_Main.CreateBitmap(view.RawImage, view.Width, view.Height))
                        ScaleImage(_picSample_1, _picSample_1.Image)
                        SetLbl1Text(Mid(resultConversion.ResultCode.ToString, 4))
                    Next
                Case 3, 7
                    For Each view As Fid.Fiv In captureResult.Data.Views
                        SendMessage2(Form1.Action2.SendBitmap2, Form_Main.CreateBitmap(view.RawImage, view.Width, view.Height))
                        ScaleImage(_picSample_2, _picSample_2.Image)
                        SetLbl2Text(Mid(resultConversion.ResultCode.ToString, 4))
                    Next
                Case 4, 8
                    For Each view As Fid.Fiv In captureResult.Data.Views
                        SendMessage3(Form1.Action3.SendBitmap3, Form_Main.CreateBitmap(view.RawImage, view.Width, view.Height))
                        ScaleImage(_picSample_3, _picSample_3.Image)
                        SetLbl3Text(Mid(resultConversion.ResultCode.ToString, 4))
                    Next
            End Select
            NextOne()

            'If fingerprint has been read 4 times then create enrollment
            If count >= 4 Then
                'Create enrollment Fmd from pre-enrollment Fmds
                Dim resultEnrollment As DataResult(Of Fmd) = Enrollment.CreateEnrollmentFmd(Constants.Formats.Fmd.ANSI, preenrollmentFmds)

                ' Check that the Fmd is good
                ' if not then keep loop dumping each attempt.
                If resultEnrollment.ResultCode = Constants.ResultCode.DP_SUCCESS Then
                    ' The counters are reset before the save, so a later capture starts again from
                    ' box 0.
                    count = 0
                    count1 = 0
                    Dim xblob As String = Fmd.SerializeXml(resultEnrollment.Data)

                    ' If CurrentReader has been cleared since capture began, the reader saved in
                    ' cr is put back before the cancel below.
                    If Form_Main.CurrentReader Is Nothing Then
                        Form_Main.CurrentReader = cr
                    End If

                    ' Cancel capture (so no events), then close reader.
                    Form_Main.CancelCaptureAndCloseReader(AddressOf OnCaptured)
                    preenrollmentFmds.Clear()
                    Done(xblob) ' xblob
                    ' The flag is set only once the record is saved. Timer1 then resets the form
                    ' and reloads the list on the UI thread.
                    FPDoneFlag = True
                Else
                    ' A failed enrollment keeps all scans and counters. Dot 0 prompts for another
                    ' scan, and the next attempt uses every FMD collected so far.
                    SetDot0(True)
                End If
            End If
        Catch ex As Exception
            ' Show error message, then end the program.
            MsgBox(ex.ToString)
            End
        End Try
    End Sub

#End Region

#Region "Thread Delegates"

    ''' <summary>
    ''' One callback per sample box, so each SendMessage method can re-invoke itself on the UI
    ''' thread.
    ''' </summary>
    Private Delegate Sub SendMessageCallback0(ByVal action0 As Action0, ByVal payload0 As Object)
    Private Delegate Sub SendMessageCallback1(ByVal action1 As Action1, ByVal payload1 As Object)
    Private Delegate Sub SendMessageCallback2(ByVal action2 As Action2, ByVal payload2 As Object)
    Private Delegate Sub SendMessageCallback3(ByVal action3 As Action3, ByVal payload3 As Object)

    ''' <summary>
    ''' Each enum belongs to one box. SendBitmap puts a Bitmap payload into that box; SendMessage
    ''' shows a String payload in a message box.
    ''' </summary>
    Public Enum Action0
        SendBitmap0
        SendMessage0
    End Enum

    Public Enum Action1
        SendBitmap1
        SendMessage1
    End Enum

    Public Enum Action2
        SendBitmap2
        SendMessage2
    End Enum

    Public Enum Action3
        SendBitmap3
        SendMessage3
    End Enum

    Private Sub SendMessage0(ByVal action0 As Action0, ByVal payload0 As Object)
        ' If the calling thread is different than the thread used to create the
        ' UI control, we need to use a delegate for thread safe access.
        On Error Resume Next

        ' Off the UI thread the call is made again through the form's Invoke, which waits until
        ' the UI thread has run it.
        If _picSample_0.InvokeRequired Then
            Dim d As New SendMessageCallback0(AddressOf SendMessage0)
            Invoke(d, New Object() {action0, payload0})
        Else
            Select Case action0
                Case Action0.SendBitmap0
                    _picSample_0.Image = CType(payload0, Bitmap)
                    _picSample_0.Refresh()
                Case Action0.SendMessage0
                    MessageBox.Show(CType(payload0, [String]))
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Works like SendMessage0, for box 1.
    ''' </summary>
    Private Sub SendMessage1(ByVal action1 As Action1, ByVal payload1 As Object)
        ' If the calling thread is different than the thread used to create the
        ' UI control, we need to use a delegate for thread safe access.
        On Error Resume Next

        If _picSample_1.InvokeRequired Then
            Dim d As New SendMessageCallback1(AddressOf SendMessage1)
            Invoke(d, New Object() {action1, payload1})
        Else
            Select Case action1
                Case Action1.SendBitmap1
                    _picSample_1.Image = CType(payload1, Bitmap)
                    _picSample_1.Refresh()
                Case Action1.SendMessage1
                    MessageBox.Show(CType(payload1, [String]))
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Works like SendMessage0, for box 2.
    ''' </summary>
    Private Sub SendMessage2(ByVal action2 As Action2, ByVal payload2 As Object)
        ' If the calling thread is different than the thread used to create the
        ' UI control, we need to use a delegate for thread safe access.
        On Error Resume Next

        If _picSample_2.InvokeRequired Then
            Dim d As New SendMessageCallback2(AddressOf SendMessage2)
            Invoke(d, New Object() {action2, payload2})
        Else
            Select Case action2
                Case Action2.SendBitmap2
                    _picSample_2.Image = CType(payload2, Bitmap)
                    _picSample_2.Refresh()
                Case Action2.SendMessage2
                    MessageBox.Show(CType(payload2, [String]))
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Works like SendMessage0, for box 3.
    ''' </summary>
    Private Sub SendMessage3(ByVal action3 As Action3, ByVal payload3 As Object)
        ' If the calling thread is different than the thread used to create the
        ' UI control, we need to use a delegate for thread safe access.
        On Error Resume Next

        If _picSample_3.InvokeRequired Then
            Dim d As New SendMessageCallback3(AddressOf SendMessage3)
            Invoke(d, New Object() {action3, payload3})
        Else
            Select Case action3
                Case Action3.SendBitmap3
                    _picSample_3.Image = CType(payload3, Bitmap)
                    _picSample_3.Refresh()
                Case Action3.SendMessage3
                    MessageBox.Show(CType(payload3, [String]))
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Called from cmdSave for auto numbering. Invoke makes the caller wait until the text is set.
    ''' </summary>
    Public Sub SetTrack1Text(ByVal TextToDisplay As String)
        ' Check if invoke is required by the object, and will return true on any
        ' UI thread calls outside the Forms thread
        If Track1.InvokeRequired Then
            Dim SSt As New SetTr1(AddressOf SetTrack1Text)
            Track1.Invoke(SSt, New Object() {TextToDisplay})
        Else
            Track1.Text = TextToDisplay
        End If
    End Sub

    Public Sub SetTrack2Text(ByVal TextToDisplay As String)
        ' Check if invoke is required by the object, and will return true on any
        ' UI thread calls outside the Forms thread
        If Track2.InvokeRequired Then
            Dim SSt As New SetTr2(AddressOf SetTrack2Text)
            Track2.Invoke(SSt, New Object() {TextToDisplay})
        Else
            Track2.Text = TextToDisplay
        End If
    End Sub

    Public Sub SetSmpText(ByVal TextToDisplay As String)
        ' Check if invoke is required by the object, and will return true on any
        ' UI thread calls outside the Forms thread
        If SimpleData.InvokeRequired Then
            Dim SSt As New SetSmp(AddressOf SetSmpText)
            SimpleData.Invoke(SSt, New Object() {TextToDisplay})
        Else
            SimpleData.Text = TextToDisplay
        End If
    End Sub

    Public Sub SetTextBox1(ByVal TextToDisplay As String)
        ' Check if invoke is required by the object, and will return true on any
        ' UI thread calls outside the Forms thread
        If TextBox1.InvokeRequired Then
            Dim SSt As New SetTextb1(AddressOf SetTextBox1)
            TextBox1.Invoke(SSt, New Object() {TextToDisplay})
        Else
            TextBox1.Text = TextToDisplay
        End If
    End Sub

    ''' <summary>
    ''' Together with SetLabel1Tag, this sets the two halves Timer1 swaps between to blink the
    ''' prompt.
    ''' </summary>
    Public Sub SetLabel1Text(ByVal TextToDisplay As String)
        ' Check if invoke is required by the object, and will return true on any
        ' UI thread calls outside the Forms thread
        If lblMessages.InvokeRequired Then
            Dim SSz As New SetLabel1TextInvoker(AddressOf SetLabel1Text)
            lblMessages.Invoke(SSz, New Object() {TextToDisplay})
        Else
            lblMessages.Text = TextToDisplay
        End If
    End Sub

    ''' <summary>
    ''' Setting Tag to "" tells Timer1 that the text is currently showing, so its next tick hides
    ''' it.
    ''' </summary>
    Public Sub SetLabel1Tag(ByVal TextToDisplay As String)
        ' Check if invoke is required by the object, and will return true on any
        ' UI thread calls outside the Forms thread
        If lblMessages.InvokeRequired Then
            Dim SSf As New SetLabel1TagInvoker(AddressOf SetLabel1Tag)
            lblMessages.Invoke(SSf, New Object() {TextToDisplay})
        Else
            lblMessages.Tag = TextToDisplay
        End If
    End Sub

    ''' <summary>
    ''' The four dot setters mark which sample box the next scan goes to. NextOne turns one off and
    ''' the next one on.
    ''' </summary>
    Public Sub SetDot0(ByVal b As Boolean)
        ' Check if invoke is required by the object, and will return true on any
        ' UI thread calls outside the Forms thread
        If _dot_0.InvokeRequired Then
            Dim SSd0 As New SetDot0Invoker(AddressOf SetDot0)
            _dot_0.Invoke(SSd0, New Object() {b})
        Else
            _dot_0.Visible = b
        End If
    End Sub

    Public Sub SetDot1(ByVal b As Boolean)
        ' Check if invoke is required by the object, and will return true on any
        ' UI thread calls outside the Forms thread
        If _dot_1.InvokeRequired Then
            Dim SSd1 As New SetDot1Invoker(AddressOf SetDot1)
            _dot_1.Invoke(SSd1, New Object() {b})
        Else
            _dot_1.Visible = b
        End If
    End Sub

    Public Sub SetDot2(ByVal b As Boolean)
        ' Check if invoke is required by the object, and will return true on any
        ' UI thread calls outside the Forms thread
        If _dot_2.InvokeRequired Then
            Dim SSd2 As New SetDot2Invoker(AddressOf SetDot2)
            _dot_2.Invoke(SSd2, New Object() {b})
        Else
            _dot_2.Visible = b
        End If
    End Sub

    Public Sub SetDot3(ByVal b As Boolean)
        ' Check if invoke is required by the object, and will return true on any
        ' UI thread calls outside the Forms thread
        If _dot_3.InvokeRequired Then
            Dim SSd3 As New SetDot3Invoker(AddressOf SetDot3)
            _dot_3.Invoke(SSd3, New Object() {b})
        Else
            _dot_3.Visible = b
        End If
    End Sub

    ''' <summary>
    ''' Enables or disables the Track1 box, marshalled to the UI thread like the setters above.
    ''' </summary>
    Public Sub EDtr1(ByVal b As Boolean)
        ' Check if invoke is required by the object, and will return true on any
        ' UI thread calls outside the Forms thread
        If Track1.InvokeRequired Then
            Dim SSTr1 As New EDTrack1(AddressOf EDtr1)
            Track1.Invoke(SSTr1, New Object() {b})
        Else
            Track1.Enabled = b
        End If
    End Sub

    ''' <summary>
    ''' cmdSave calls this with True before writing the mirrored number into Track2.
    ''' </summary>
    Public Sub EDtr2(ByVal b As Boolean)
        ' Check if invoke is required by the object, and will return true on any
        ' UI thread calls outside the Forms thread
        If Track2.InvokeRequired Then
            Dim SSTr2 As New EDTrack2(AddressOf EDtr2)
            Track2.Invoke(SSTr2, New Object() {b})
        Else
            Track2.Enabled = b
        End If
    End Sub

    ''' <summary>
    ''' The four label setters show the result text OnCaptured derives for each box. NextOne empties
    ''' them all when the second round starts.
    ''' </summary>
    Public Sub SetLbl0Text(ByVal TextToDisplay As String)
        ' Check if invoke is required by the object, and will return true on any
        ' UI thread calls outside the Forms thread
        If _lbl_0.InvokeRequired Then
            Dim SSl0 As New SetLbl0Invoker(AddressOf SetLbl0Text)
            _lbl_0.Invoke(SSl0, New Object() {TextToDisplay})
        Else
            _lbl_0.Text = TextToDisplay
        End If
    End Sub

    Public Sub SetLbl1Text(ByVal TextToDisplay As String)
        ' Check if invoke is required by the object, and will return true on any
        ' UI thread calls outside the Forms thread
        If _lbl_1.InvokeRequired Then
            Dim SSl1 As New SetLbl1Invoker(AddressOf SetLbl1Text)
            _lbl_1.Invoke(SSl1, New Object() {TextToDisplay})
        Else
            _lbl_1.Text = TextToDisplay
        End If
    End Sub

    Public Sub SetLbl2Text(ByVal TextToDisplay As String)
        ' Check if invoke is required by the object, and will return true on any
        ' UI thread calls outside the Forms thread
        If _lbl_2.InvokeRequired Then
            Dim SSl2 As New SetLbl2Invoker(AddressOf SetLbl2Text)
            _lbl_2.Invoke(SSl2, New Object() {TextToDisplay})
        Else
            _lbl_2.Text = TextToDisplay
        End If
    End Sub

    Public Sub SetLbl3Text(ByVal TextToDisplay As String)
        ' Check if invoke is required by the object, and will return true on any
        ' UI thread calls outside the Forms thread
        If _lbl_3.InvokeRequired Then
            Dim SSl3 As New SetLbl3Invoker(AddressOf SetLbl3Text)
            _lbl_3.Invoke(SSl3, New Object() {TextToDisplay})
        Else
            _lbl_3.Text = TextToDisplay
        End If
    End Sub

    ''' <summary>
    ''' Uses the form's Invoke rather than the list's own; both run the call on the UI thread.
    ''' </summary>
    Private Sub AddToListBox(ByVal drive As String)
        If ListBox1.InvokeRequired Then
            Dim d As New AddDelegate(AddressOf AddToListBox)
            Invoke(d, New Object() {drive})
        Else
            ListBox1.Items.Add(drive)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' New Bitmap(image, size) rescales rather than crops. Each step scales width and height by
    ''' the same factor, so the aspect ratio stays. With the 85x109 boxes, a 357x392 image becomes
    ''' 99x109 and then 85x93.
    ''' </summary>
    Private Sub ScaleImage(ByVal p As PictureBox, ByRef i As Bitmap)
        'Fit the height
        If i.Height > p.Height Then
            ' Integer division rounds the scaled side down. Images already within the box are left
            ' as they are and never enlarged.
            i = New Bitmap(i, New Size(i.Width * p.Height \ i.Height, p.Height))
        End If

        'Fit the width
        If i.Width > p.Width Then
            i = New Bitmap(i, New Size(p.Width, i.Height * p.Width \ i.Width))
        End If

    End Sub

    ''' <summary>
    ''' Copies the counter into Track1, and into Track2 as well when CheckBox2 is checked.
    ''' Unchecking only disables the counter box.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If CheckBox1.Checked = True Then
            TextBox1.Enabled = True
            Track1.Text = TextBox1.Text
            If CheckBox2.Checked = True Then
                Track2.Text = Track1.Text
            End If
        Else
            TextBox1.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Copies Track1 into Track2 once, at the moment of checking. Later edits to Track1 are not
    ''' followed here; cmdSave writes the mirrored number after each save.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            Track2.Text = Track1.Text
        End If

    End Sub

    ''' <summary>
    ''' Enables or disables the auto-number controls and fills the tracks chosen by RadioButton4, 5
    ''' or 6 with the counter. Turning it off clears Track2 only.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged

        If CheckBox1.Checked = True Then
            If UserId.Text <> "" Then btnSaveUser.Enabled = True
            TextBox1.Enabled = True
            RadioButton4.Enabled = True
            RadioButton5.Enabled = True
            RadioButton6.Enabled = True
            Label1.Enabled = True
            If RadioButton4.Checked = True Then Track1.Text = TextBox1.Text
            If RadioButton5.Checked = True Then Track2.Text = TextBox1.Text
            If RadioButton6.Checked = True Then
                Track1.Text = TextBox1.Text
                Track2.Text = TextBox1.Text
            End If
            If CheckBox2.Checked = True Then Track2.Text = Track1.Text

        Else
            TextBox1.Enabled = False
            RadioButton4.Enabled = False
            RadioButton5.Enabled = False
            RadioButton6.Enabled = False
            Label1.Enabled = False
            Track2.Text = ""
        End If
    End Sub


    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        FolderBrowserDialog1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns True when adding should stop: a stored record holds the same data as the form and
    ''' the user answers No. Each record is compared with the form fields for its own type, whatever
    ''' type is selected now, and the scan stops at the first match. A stripe record matches only if
    ''' all thirteen data lines equal the form.
    ''' </summary>
    Private Function CheckDuplicateData() As Boolean
        Dim fs As IO.FileStream
        Dim line As String = ListBox1.SelectedItem
        Dim x As String
        Dim linex As String = Nothing
        Dim result As Boolean = False

        If Mid(DBLocation.Text, DBLocation.Text.Length, 1) <> "\" Then DBLocation.Text = DBLocation.Text + "\"

        If IO.File.Exists(DBLocation.Text + "fpdata.txt") Then
            Try
                fs = New IO.FileStream(DBLocation.Text + "fpdata.txt", IO.FileMode.Open)
                Dim sr As IO.StreamReader = New IO.StreamReader(fs)

                Do
                    linex = sr.ReadLine

                    If linex = "" Then
                        sr.Close()
                        fs.Close()
                        Exit Do
                    End If

                    x = sr.ReadLine
                    If x.StartsWith("simple:") Then
                        ' In a simple record the line after the data is the blob, so this read
                        ' moves the reader on to the next user id and keeps linex for the warning.
                        sr.ReadLine()
                        ' The colon arithmetic is the same as in GetUserData. For "simple:ABC",
                        ' Mid from 6 + 2 = 8 gives "ABC".
                        If Mid(x, x.IndexOf(":") + 2) = SimpleData.Text Then
                            result = True
                        End If

                    Else
                        ' track
                        result = True
                        ' tr1
                        If Mid(x, x.IndexOf(":") + 2) <> Track1.Text Then result = False

                        ' Every line is read even after a mismatch, so the reader stays on record
                        ' boundaries and the next read lands on the next user id.
                        x = sr.ReadLine
                        ' tr2
                        If Mid(x, x.IndexOf(":") + 2) <> Track2.Text Then result = False

                        x = sr.ReadLine
                        ' tr3
                        If Mid(x, x.IndexOf(":") + 2) <> Track3.Text Then result = False

                        x = sr.ReadLine
                        ' msrpre
                        If Mid(x, x.IndexOf(":") + 2) <> MsrAdvance.MsrDataPreamble.Text Then result = False

                        x = sr.ReadLine
                        ' msrpost
                        If Mid(x, x.IndexOf(":") + 2) <> MsrAdvance.MsrDataPostamble.Text Then result = False

                        x = sr.ReadLine
                        ' tr1pre
                        If Mid(x, x.IndexOf(":") + 2) <> MsrAdvance.Track1Preamble.Text Then result = False

                        x = sr.ReadLine
                        ' tr1post
                        If Mid(x, x.IndexOf(":") + 2) <> MsrAdvance.Track1Postamble.Text Then result = False

                        x = sr.ReadLine
                        ' tr2pre
                        If Mid(x, x.IndexOf(":") + 2) <> MsrAdvance.Track2Preamble.Text Then result = False

                        x = sr.ReadLine
                        ' tr2post
                        If Mid(x, x.IndexOf(":") + 2) <> MsrAdvance.Track2Postamble.Text Then result = False

                        x = sr.ReadLine
                        ' tr3pre
                        If Mid(x, x.IndexOf(":") + 2) <> MsrAdvance.Track3Preamble.Text Then result = False

                        x = sr.ReadLine
                        ' tr3post
                        If Mid(x, x.IndexOf(":") + 2) <> MsrAdvance.Track3Postamble.Text Then result = False

                        x = sr.ReadLine
                        ' trsep
                        If Mid(x, x.IndexOf(":") + 2) <> MsrAdvance.TrackSeparator.Text Then result = False

                        x = sr.ReadLine
                        ' eod
                        If Mid(x, x.IndexOf(":") + 2) <> MsrAdvance.EndofDataTerminator.Text Then result = False

                        ' Reads the blob and leaves the reader on the next id.
                        x = sr.ReadLine

                    End If

                    If result = True Then
                        ' Yes clears the result so adding goes on. Either answer ends the scan, so
                        ' later records are not checked.
                        If MsgBox("That data is already used by " + linex + vbNewLine + "Continue with adding user?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            result = False
                        End If
                        sr.Close()
                        fs.Close()
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                ' A short or malformed file ends up here. The result keeps whatever value it held
                ' when the exception was raised.
                MsgBox(ex.ToString)
                If fs IsNot Nothing Then fs.Close()
            End Try
        End If
        Return result
    End Function

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        ' Runs whenever the button's state changes, checked or unchecked. It puts the counter in
        ' track 1 and clears track 2.
        Track1.Text = TextBox1.Text
        Track2.Text = ""
    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        ' Unlike RadioButton4 and RadioButton6, this handler changes the tracks only while auto
        ' numbering is on.
        If CheckBox1.Checked = True Then
            Track1.Text = ""
            Track2.Text = TextBox1.Text
        End If
    End Sub

    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
        ' Runs on both check and uncheck and puts the counter into both tracks.
        Track1.Text = TextBox1.Text
        Track2.Text = TextBox1.Text
    End Sub
End Class
