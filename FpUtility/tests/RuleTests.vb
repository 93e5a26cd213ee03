Imports App = FpUtility.My.MyProject

''' <summary>The rules FpUtility's jobs rest on: the record walk, the duplicate check, the track fields' keys.</summary>
Public Class RuleTests
    Inherits AppTest

    ''' <summary>
    ''' Bob and Dan are track records: 15 lines each, with their 13 tagged fields between user and
    ''' fingerprint.
    ''' </summary>
    Private Shared ReadOnly Bob() As String = TrackRecord("BOB", 2, "B1", "2", "", "", "", "", "", "", "", "", "", "", "^M")
    Private Shared ReadOnly Dan() As String = TrackRecord("DAN", 4, "D1", "", "3", "^Q", "", "", "", "", "", "", "", "^[", "^M")

    <Fact>
    Public Sub UpdateAndDeleteLeaveTheOtherRecordsWhole()
        ' Simple and track records alternate, so the update and delete must skip 3 or 15 lines as
        ' each record needs.
        WriteDb(SimpleRecord("ALICE", "1234", 1), Bob, SimpleRecord("CARL", "9", 3), Dan)
        Dim form = Start()
        form.ListBox1.SelectedItem = "BOB"
        Assert.Equal("B1", form.Track1.Text)
        form.btnEditTrack3.PerformClick()
        TypeAndDone("77")
        form.btnSaveUser.PerformClick()
        ' Only BOB's track 3 changes; every other field and record stays line for line.
        Dim bob2 = TrackRecord("BOB", 2, "B1", "2", "77", "", "", "", "", "", "", "", "", "", "^M")
        Assert.Equal(SimpleRecord("ALICE", "1234", 1).Concat(bob2).Concat(SimpleRecord("CARL", "9", 3)).Concat(Dan), File.ReadAllLines(DbFile()))
        form.ListBox1.SelectedItem = "CARL"
        ' Deleting CARL removes exactly its 3 lines, and DAN after it is still read whole.
        Answer("OK", AddressOf form.btnDeleteUser.PerformClick)
        Assert.Equal(SimpleRecord("ALICE", "1234", 1).Concat(bob2).Concat(Dan), File.ReadAllLines(DbFile()))
        form.ListBox1.SelectedItem = "DAN"
        Assert.Equal("^Q", App.Forms.MsrAdvance.MsrDataPreamble.Text)
        ' Selecting DAN loads its MSR preamble and switches the form to the track data type.
        Assert.True(form.RadioButton3.Checked)
    End Sub

    <Fact>
    Public Sub AnUpdateThatFailsOnABrokenRecordLeavesTheDatabaseAsItWas()
        ' A user line with nothing after it ends the file: a record cut short.
        Dim lines = SimpleRecord("ALICE", "1234", 1).Concat(SimpleRecord("BOB", "5678", 2)).Concat({"CARL"}).ToArray()
        File.WriteAllLines(DbFile(), lines)
        Dim form As Global.FpUtility.Form1 = Nothing
        ' Start and the selection each show a message, answered OK, because of the cut record.
        Answer("OK", Sub() form = Start())
        Answer("OK", Sub() form.ListBox1.SelectedItem = "ALICE")
        form.btnSimple.PerformClick()
        TypeAndDone("999")
        ' The failing update shows a message, and the file keeps every original line.
        Answer("OK", AddressOf form.btnSaveUser.PerformClick)
        Assert.Equal(lines, File.ReadAllLines(DbFile()))
    End Sub

    <Fact>
    Public Sub DuplicateTrackDataNeedsAllThirteenFieldsEqual()
        WriteDb(SimpleRecord("ALICE", "B1", 1), Bob)
        Dim form = Start()
        form.btnUserId.PerformClick()
        TypeAndDone("NEW")
        form.btnEditTrack1.PerformClick()
        TypeAndDone("B1")
        form.btnEditTrack2.PerformClick()
        TypeAndDone("2")
        ' The first prompt names BOB: track data is compared with the 13 track fields, not with
        ' ALICE's simple data that also reads "B1".
        Assert.Equal("That data is already used by BOB" & vbNewLine & "Continue with adding user?", Answer("No", AddressOf form.btnSaveUser.PerformClick))
        App.Forms.MsrAdvance.EndofDataTerminator.Text = "^J"
        ' Changing only the end-of-data terminator, from "^M" to "^J", makes one field differ. So
        ' there is no prompt, and enrolment starts at once.
        Assert.Null(Answer("No", AddressOf form.btnSaveUser.PerformClick))
        Assert.False(form.grpDataType.Enabled)
    End Sub

    <Fact>
    Public Sub TrackFieldsTakeOnlyTheirCharacters()
        Dim form = Start()
        form.btnEditTrack1.PerformClick()
        ' KeyIn gives True when the field swallows the key. Track 1 accepts "A" and "5" but
        ' swallows "a" and "%".
        Assert.False(KeyIn("A"c))
        Assert.False(KeyIn("5"c))
        Assert.True(KeyIn("a"c))
        Assert.True(KeyIn("%"c))
        KeyIn(ChrW(27))
        form.btnEditTrack2.PerformClick()
        ' Track 2 accepts "5" and "=" but swallows "A" and ";".
        Assert.False(KeyIn("5"c))
        Assert.False(KeyIn("="c))
        Assert.True(KeyIn("A"c))
        Assert.True(KeyIn(";"c))
    End Sub

    <Fact>
    Public Sub BackspaceTakesAWholeBraceOrCaretGroup()
        Dim form = Start()
        form.RadioButton1.Checked = True
        form.btnSimple.PerformClick()
        Dim kb = App.Forms.Form3
        kb.tb1.Text = "AB{+}"
        ' A backspace typed on the machine's keyboard removes a whole brace group, or a caret with
        ' its letter, as the on-screen one does.
        KeyIn(ChrW(8))
        Assert.Equal("AB", kb.tb1.Text)
        kb.tb1.Text = "A^C"
        KeyIn(ChrW(8))
        Assert.Equal("A", kb.tb1.Text)
        KeyIn(ChrW(8))
        Assert.Equal("", kb.tb1.Text)
        KeyIn("+"c)
        ' "+" typed on the machine's keyboard is written in braces.
        Assert.Equal("{+}", kb.tb1.Text)
    End Sub
End Class
