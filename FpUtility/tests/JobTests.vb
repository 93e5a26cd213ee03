Imports Microsoft.Win32
Imports App = FpUtility.My.MyProject

''' <summary>One test a job of FpUtility, run through its forms as a user runs them.</summary>
Public Class JobTests
    Inherits AppTest

    <Fact>
    Public Sub StartListsTheUsersOfTheDatabaseFolder()
        ' Records sit line after line: a simple record takes 3 lines (user, "simple:" data,
        ' fingerprint XML) and a track record 15 (user, 13 tagged fields, XML). Listing ALICE, BOB
        ' and CARL in order shows the walk steps over each record by its own length.
        WriteDb(SimpleRecord("ALICE", "1234", 1), TrackRecord("BOB", 2, "B1", "2", "", "", "", "", "", "", "", "", "", "", "^M"), SimpleRecord("CARL", "9", 3))
        Dim form = Start()
        Assert.Equal({"ALICE", "BOB", "CARL"}, form.ListBox1.Items.Cast(Of String)())
        ' The location shown is the "dbloc" registry value set by AppTest, with a backslash added.
        Assert.Equal(Db & "\", form.DBLocation.Text)
    End Sub

    <Fact>
    Public Sub EnrolsSimpleUsersWithFourScansEach()
        Dim form = Start()
        form.RadioButton1.Checked = True
        form.btnUserId.PerformClick()
        TypeAndDone("ALICE")
        form.btnSimple.PerformClick()
        TypeAndDone("1234")
        form.btnSaveUser.PerformClick()
        ' Each of the first three scans fills one sample picture. Waiting for the picture keeps
        ' the next finger off the reader until the last one was handled.
        Dim samples = {form._picSample_0, form._picSample_1, form._picSample_2}
        For Each sample In samples
            Scan(1)
            WaitFor(Function() sample.Image IsNot Nothing)
        Next
        ' The width scaled to a height of 392 must come out near 357, e.g. 357*392/392 = 357. This
        ' shows the picture keeps the reader image's proportions.
        Assert.InRange(form._picSample_0.Image.Width * 392 / form._picSample_0.Image.Height, 350, 364)
        ' The fourth scan completes the enrolment, and only then does the user join the list.
        Scan(1)
        WaitFor(Function() form.ListBox1.Items.Contains("ALICE"))
        ' Cancel after two scans: the reader stops taking fingers, and the next enrolment starts anew.
        form.btnUserId.PerformClick()
        TypeAndDone("ZED")
        form.btnSimple.PerformClick()
        TypeAndDone("0")
        form.btnSaveUser.PerformClick()
        Scan(3)
        Scan(3)
        form.btnCancel.PerformClick()
        ' Fingers put on after the cancel must still be lying there a second later, which proves
        ' capture stopped.
        Dim late = {PutFinger(3), PutFinger(3)}
        Threading.Thread.Sleep(1000)
        Assert.All(late, Sub(f) Assert.True(File.Exists(f)))
        ' They are removed so BOB's new enrolment does not take them as its first scans.
        Array.ForEach(late, AddressOf File.Delete)
        form.btnUserId.PerformClick()
        TypeAndDone("BOB")
        form.btnSimple.PerformClick()
        TypeAndDone("5678")
        form.btnSaveUser.PerformClick()
        For i = 1 To 4
            Scan(2)
        Next
        WaitFor(Function() form.ListBox1.Items.Contains("BOB"))
        ' ZED never reaches the file, so the cancelled enrolment wrote nothing.
        Assert.Equal(SimpleRecord("ALICE", "1234", 1).Concat(SimpleRecord("BOB", "5678", 2)), File.ReadAllLines(DbFile()))
    End Sub

    <Fact>
    Public Sub EnrolsATrackUserWithTheAutoIncrementCounter()
        Dim form = Start()
        form.RadioButton3.Checked = True
        form.CheckBox1.Checked = True
        form.RadioButton4.Checked = True
        form.CheckBox2.Checked = True
        form.btnUserId.PerformClick()
        TypeAndDone("CARD")
        form.btnEditTrack3.PerformClick()
        TypeAndDone("123")
        form.btnSaveUser.PerformClick()
        For i = 1 To 4
            Scan(2)
        Next
        WaitFor(Function() form.ListBox1.Items.Contains("CARD"))
        ' Track 1 and track 2 both take the counter value 00000001; track 3 holds the typed 123.
        ' The preamble, separator and terminator written are the values the form's options
        ' supplied.
        Assert.Equal(TrackRecord("CARD", 2, "00000001", "00000001", "123", "^Q^R^S^T", "", "", "", "", "", "", "", "^[", "^M"), File.ReadAllLines(DbFile()))
        ' After the save the counter advances by one, still eight digits zero-padded, and is shown
        ' in the counter box and both track fields for the next card.
        Assert.Equal("00000002", form.TextBox1.Text)
        Assert.Equal("00000002", form.Track1.Text)
        Assert.Equal("00000002", form.Track2.Text)
    End Sub

    <Fact>
    Public Sub UpdatesASelectedUsersDataOnTheSameFinger()
        Dim dan = TrackRecord("DAN", 4, "D1", "", "", "", "", "", "", "", "", "", "", "|", "^J")
        WriteDb(SimpleRecord("ALICE", "1234", 1), SimpleRecord("BOB", "5678", 2), dan)
        Dim form = Start()
        form.ListBox1.SelectedItem = "ALICE"
        ' Selecting a track user loads its separator and terminator into the advanced MSR form's
        ' fields.
        form.ListBox1.SelectedItem = "DAN"
        Assert.Equal({"|", "^J"}, {App.Forms.MsrAdvance.TrackSeparator.Text, App.Forms.MsrAdvance.EndofDataTerminator.Text})
        form.ListBox1.SelectedItem = "ALICE"
        Assert.Equal("1234", form.SimpleData.Text)
        form.btnSimple.PerformClick()
        TypeAndDone("999")
        ' With an existing user selected, the save button becomes an update instead of a new
        ' enrolment.
        Assert.Equal("Update User", form.btnSaveUser.Text)
        form.btnSaveUser.PerformClick()
        ' Only ALICE's data line changes: her fingerprint from finger 1 is kept, and BOB and DAN
        ' stay as written and in order.
        Assert.Equal(SimpleRecord("ALICE", "999", 1).Concat(SimpleRecord("BOB", "5678", 2)).Concat(dan), File.ReadAllLines(DbFile()))
    End Sub

    <Fact>
    Public Sub DeletesAUserOnOkOnly()
        WriteDb(SimpleRecord("ALICE", "1234", 1), SimpleRecord("BOB", "5678", 2))
        Dim form = Start()
        form.ListBox1.SelectedItem = "ALICE"
        ' Cancel on the confirmation leaves both users in the list.
        Assert.Equal("Delete ALICE?", Answer("Cancel", AddressOf form.btnDeleteUser.PerformClick))
        Assert.Equal(2, form.ListBox1.Items.Count)
        form.ListBox1.SelectedItem = "ALICE"
        Answer("OK", AddressOf form.btnDeleteUser.PerformClick)
        Assert.Equal({"BOB"}, form.ListBox1.Items.Cast(Of String)())
        Assert.Equal(SimpleRecord("BOB", "5678", 2), File.ReadAllLines(DbFile()))
        ' The button is re-enabled by hand because nothing is selected after the delete. Clicking
        ' it then gives the no-selection message instead of deleting.
        form.btnDeleteUser.Enabled = True
        Assert.Equal("Please select user first", Answer("OK", AddressOf form.btnDeleteUser.PerformClick))
    End Sub

    <Fact>
    Public Sub WarnsOfDuplicateDataAndRefusesAUserIdThatExists()
        WriteDb(SimpleRecord("ALICE", "1234", 1))
        Dim form = Start()
        form.RadioButton1.Checked = True
        form.btnUserId.PerformClick()
        TypeAndDone("BOB")
        form.btnSimple.PerformClick()
        TypeAndDone("1234")
        ' Data equal to an existing user's raises a Yes/No prompt naming that user. No leaves the
        ' data type group enabled, so enrolment never began.
        Assert.Equal("That data is already used by ALICE" & vbNewLine & "Continue with adding user?", Answer("No", AddressOf form.btnSaveUser.PerformClick))
        Assert.True(form.grpDataType.Enabled)
        Answer("Yes", AddressOf form.btnSaveUser.PerformClick)
        ' Yes starts the enrolment, which locks the data type group until it ends.
        Assert.False(form.grpDataType.Enabled)
        For i = 1 To 4
            Scan(2)
        Next
        WaitFor(Function() form.ListBox1.Items.Contains("BOB"))
        form.btnUserId.PerformClick()
        ' A user id already in the list is refused with a message, and the id box is emptied.
        Assert.Equal("User ALICE, already exists", Answer("OK", Sub() TypeAndDone("ALICE")))
        Assert.Equal("", form.UserId.Text)
    End Sub

    <Fact>
    Public Sub MsrAdvancedDataEditsEachFieldClearsAndCloses()
        Dim form = Start()
        form.Button1.PerformClick()
        Dim msr = App.Forms.MsrAdvance
        ' The main form hides while the advanced MSR form is open.
        Assert.False(form.Visible)
        Dim edits = {msr.btnMsrDataPreamble, msr.btnMsrDataPostamble, msr.btnTrack1Preamble, msr.btnTrack1Postamble, msr.btnTrack2Preamble, msr.btnTrack2Postamble, msr.btnTrack3Preamble, msr.btnTrack3Postamble, msr.btnTrackSeparator, msr.btnEndofDataTerminator}
        Dim fields = {msr.MsrDataPreamble, msr.MsrDataPostamble, msr.Track1Preamble, msr.Track1Postamble, msr.Track2Preamble, msr.Track2Postamble, msr.Track3Preamble, msr.Track3Postamble, msr.TrackSeparator, msr.EndofDataTerminator}
        For i = 0 To 9
            ' Each edit button opens the on-screen keyboard for its own field. Typing digit i and
            ' Done writes i there, and the MSR form stays visible.
            edits(i).PerformClick()
            TypeAndDone(CStr(i))
            Assert.True(msr.Visible)
        Next
        Assert.Equal({"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}, fields.Select(Function(f) f.Text))
        msr.btnClearAll.PerformClick()
        Assert.All(fields, Sub(f) Assert.Equal("", f.Text))
        ' OK hides the MSR form and shows the main form again.
        msr.btnOK.PerformClick()
        Assert.False(msr.Visible)
        Assert.True(form.Visible)
        form.Button1.PerformClick()
        ' CheckEsc given the Esc character (27) closes the MSR form the same way OK does.
        msr.CheckEsc(ChrW(27))
        Assert.False(msr.Visible)
        Assert.True(form.Visible)
    End Sub

    <Fact>
    Public Sub OnScreenKeyboardLayoutsBackspaceDoneAndEsc()
        Dim form = Start()
        form.RadioButton1.Checked = True
        form.btnSimple.PerformClick()
        Dim kb = App.Forms.Form3
        Assert.Equal("F-Key", KeyButton(54).Text)
        ' Unshifted, the key at Q's place types "Q"; after shift it types "q". Shifted 1 gives
        ' "!", which is written in braces, since "!" alone marks Alt.
        Press(Layout.IndexOf("Q"c), 39, 14, 1, 39)
        Assert.Equal("Qq{!}", kb.tb1.Text)
        Press(53, 14)
        ' Alt then that key writes "!Q", and it writes "!Q" again even after shift.
        Assert.Equal("Qq{!}!Q", kb.tb1.Text)
        Press(39, 53, 14)
        Assert.Equal("Qq{!}!Q!Q", kb.tb1.Text)
        ' One backspace removes the whole "!Q" group.
        Press(13)
        Press(54)
        ' F-Key relabels the top row, so the key at place 5 reads "F5" and writes "{F5}".
        Assert.Equal("F5", KeyButton(5).Text)
        Press(5)
        Assert.Equal("Qq{!}!Q{F5}", kb.tb1.Text)
        Press(39)
        Assert.Equal("q", KeyButton(14).Text)
        ' Ctrl then the key at C's place (index 42 of Layout) writes "^C".
        Press(51, 42)
        Assert.Equal("Qq{!}!Q{F5}^C", kb.tb1.Text)
        ' Each backspace takes back one whole group: "^C", then "{F5}", then "!Q", then "{!}".
        Press(13)
        Assert.Equal("Qq{!}!Q{F5}", kb.tb1.Text)
        Press(13)
        Assert.Equal("Qq{!}!Q", kb.tb1.Text)
        Press(13, 13)
        Assert.Equal("Qq", kb.tb1.Text)
        ' Done copies the text to the field being edited and hides the keyboard.
        Press(Done)
        Assert.Equal("Qq", form.SimpleData.Text)
        Assert.False(kb.Visible)
        form.btnSimple.PerformClick()
        Press(Layout.IndexOf("Z"c))
        ' Esc typed on the machine's keyboard drops what was typed ("Z") and leaves the field's
        ' old value.
        KeyIn(ChrW(27))
        Assert.Equal("Qq", form.SimpleData.Text)
        Assert.True(form.Visible)
        form.btnSimple.PerformClick()
        Dim rightClick As New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)
        ' A right click on a key flips the keyboard cursor's Tag from "0" to "1", and a second
        ' right click flips it back.
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(KeyButton(20), {rightClick})
        Assert.Equal("1", kb.Cursor.Tag)
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(KeyButton(20), {rightClick})
        Assert.Equal("0", kb.Cursor.Tag)
    End Sub

    <Fact>
    Public Sub ManagerOnlyAccessNeedsTheManagersFingerOrThePhrase()
        Dim form = Start()
        form.RadioButton1.Checked = True
        form.btnUserId.PerformClick()
        TypeAndDone("MANAGER")
        ' The manager access controls appear once the user id typed is MANAGER.
        Assert.True(form.ManagerAccess.Visible)
        form.MgrCheck.Checked = True
        form.btnOverride.PerformClick()
        TypeAndDone("OPEN")
        form.btnSaveUser.PerformClick()
        For i = 1 To 4
            Scan(5)
        Next
        WaitFor(Function() form.ListBox1.Items.Contains("MANAGER"))
        ' The manager is saved as a simple record whose data is a single space.
        Assert.Equal(SimpleRecord("MANAGER", " ", 5), File.ReadAllLines(DbFile()))
        Assert.Equal("yes", Registry.GetValue(Key, "MgrOnly", Nothing))
        ' The override phrase is stored in the registry, but not as the plain text typed.
        Assert.DoesNotContain("OPEN", CStr(Registry.GetValue(Key, "MgrOverride", Nothing)))

        ' The next start: a wrong finger flashes red, then the phrase lets the user in.
        CloseForms()
        Dim first As Global.FpUtility.Form2 = Nothing
        Dim flashed As Color
        Dim t As New Timer With {.Interval = 50}
        ' The ticks run while Start waits on the manager prompt. The first tick keeps that prompt
        ' and puts a wrong finger. Once that prompt is disposed, a new default instance has taken
        ' its place, and the phrase is typed into that one.
        AddHandler t.Tick, Sub()
                               If first Is Nothing Then
                                   first = App.Forms.Form2
                                   PutFinger(6)
                               ElseIf first.IsDisposed Then
                                   t.Stop()
                                   flashed = first.Panel1.BackColor
                                   App.Forms.Form2.TextBox1.Text = "OPEN"
                               End If
                           End Sub
        t.Start()
        form = Start()
        t.Dispose()
        ' The panel colour is read from the first prompt after it closed, showing it flashed red
        ' for the wrong finger.
        Assert.Equal(Color.Red, flashed)
        Assert.True(form.Visible)
        Assert.True(form.MgrCheck.Checked)

        ' And a start after that: the manager's finger (now another) lets the user in.
        CloseForms()
        ' The manager's finger is now 7 in the file, so the prompt matches against the database as
        ' it is at start.
        WriteDb(SimpleRecord("MANAGER", " ", 7))
        Dim u As New Timer With {.Interval = 50}
        AddHandler u.Tick, Sub()
                               u.Stop()
                               PutFinger(7)
                           End Sub
        u.Start()
        form = Start()
        u.Dispose()
        Assert.True(form.Visible)

        ' And once more in the same run: the prompt waits again, and the manager's finger is still its one match.
        CloseForms()
        Dim ticks As Integer = 0
        ' Ticks come every half second: the finger goes on at the first and the phrase only at the
        ' tenth.
        Dim v As New Timer With {.Interval = 500}
        AddHandler v.Tick, Sub()
                               ticks += 1
                               If ticks = 1 Then PutFinger(7)
                               If ticks = 10 Then App.Forms.Form2.TextBox1.Text = "OPEN"
                           End Sub
        v.Start()
        Start()
        v.Dispose()
        ' Stopping before the tenth tick proves the finger, not the phrase, let the user in on a
        ' repeated start.
        Assert.InRange(ticks, 1, 9)
    End Sub

    <Fact>
    Public Sub ADatabaseLocationPickedIsListedAndUsed()
        WriteDb(SimpleRecord("ALICE", "1234", 1))
        Dim other As String = NewFolder()
        File.WriteAllLines(DbFile(other), SimpleRecord("BOB", "5678", 2))
        Dim form = Start()
        form.FolderBrowserDialog1.SelectedPath = other
        ' The folder dialog is modal, so a timer presses its OK button through the dialog's
        ' private field.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               CType(GetType(FolderBrowserDialog).GetField("okButton", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form.FolderBrowserDialog1), Button).PerformClick()
                           End Sub
        t.Start()
        form.btnDataBaseLocation.PerformClick()
        t.Dispose()
        Assert.Equal(other & "\", form.DBLocation.Text)
        ' The list and selected data now come from the picked folder's file, not the first one.
        Assert.Equal({"BOB"}, form.ListBox1.Items.Cast(Of String)())
        form.ListBox1.SelectedItem = "BOB"
        Assert.Equal("5678", form.SimpleData.Text)
        Directory.Delete(other, True)
    End Sub

    <Fact>
    Public Sub AboutBoxShowsTheAssemblyInfo()
        Dim form = Start()
        form.AboutToolStripMenuItem.PerformClick()
        Dim about = App.Forms.AboutBox1
        Assert.True(about.Visible)
        Assert.Equal("About Finger Print Utility", about.Text)
        Assert.Equal("Version 1.8.0.0", about.LabelVersion.Text)
        Assert.Equal("Norvora Retail Systems", about.LabelCompanyName.Text)
        about.OKButton.PerformClick()
        ' OK closes the about box, and closing a non-modal form disposes it.
        Assert.True(about.IsDisposed)
    End Sub
End Class
