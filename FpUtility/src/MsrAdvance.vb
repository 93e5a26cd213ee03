''' <summary>
''' Window for editing ten text fields, each a preamble, postamble, separator or terminator for MSR
''' data or one of three tracks. Each field's button hands that field's current text to ShowEdit,
''' along with a fixed number and a caption. Clear All empties every field. OK and the Escape key
''' hide this form and show Form1, leaving the entered values in place. Closing the form also shows
''' Form1.
''' </summary>
Public Class MsrAdvance

    ''' <summary>
    ''' Each field button follows the same pattern: a unique number from 3 to 12 in field order, the
    ''' field's text, True, and a dialog caption. A new field would need a number not already used
    ''' here.
    ''' </summary>
    Private Sub btnMsrDataPreamble_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMsrDataPreamble.Click
        ShowEdit(3, MsrDataPreamble.Text, True, "MSR Preamble Data")
    End Sub

    Private Sub btnMsrDataPostamble_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMsrDataPostamble.Click
        ShowEdit(4, MsrDataPostamble.Text, True, "MSR Postamble Data")
    End Sub

    Private Sub btnTrack1Preamble_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrack1Preamble.Click
        ShowEdit(5, Track1Preamble.Text, True, "Track 1 Preamble Data")
    End Sub

    Private Sub btnTrack1Postamble_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrack1Postamble.Click
        ShowEdit(6, Track1Postamble.Text, True, "Track 1 Postamble Data")
    End Sub

    Private Sub btnTrack2Preamble_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrack2Preamble.Click
        ShowEdit(7, Track2Preamble.Text, True, "Track 2 Preamble Data")
    End Sub

    Private Sub btnTrack2Postamble_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrack2Postamble.Click
        ShowEdit(8, Track2Postamble.Text, True, "Track 2 Postamble Data")
    End Sub

    Private Sub btnTrack3Preamble_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrack3Preamble.Click
        ShowEdit(9, Track3Preamble.Text, True, "Track 3 Preamble Data")
    End Sub

    Private Sub btnTrack3Postamble_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrack3Postamble.Click
        ShowEdit(10, Track3Postamble.Text, True, "Track 3 Postamble Data")
    End Sub

    Private Sub btnTrackSeparator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrackSeparator.Click
        ShowEdit(11, TrackSeparator.Text, True, "Track Separator")
    End Sub

    Private Sub btnEndofDataTerminator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEndofDataTerminator.Click
        ShowEdit(12, EndofDataTerminator.Text, True, "End of Data Terminator")
    End Sub

    ''' <summary>
    ''' Only blanks the ten text boxes. The form stays open and nothing else is changed.
    ''' </summary>
    Private Sub btnClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearAll.Click
        MsrDataPreamble.Text = ""
        MsrDataPostamble.Text = ""
        Track1Preamble.Text = ""
        Track1Postamble.Text = ""
        Track2Preamble.Text = ""
        Track2Postamble.Text = ""
        Track3Preamble.Text = ""
        Track3Postamble.Text = ""
        TrackSeparator.Text = ""
        EndofDataTerminator.Text = ""
    End Sub

    ''' <summary>
    ''' Hide, rather than Close, keeps this form instance alive, so the entries are still there when
    ''' the form is shown again.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Hide()
        Form1.Show()
    End Sub

    ''' <summary>
    ''' Runs whenever the form is closing, including from the window's close box, so Form1 always
    ''' becomes visible again.
    ''' </summary>
    Private Sub MsrAdvance_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Form1.Show()
    End Sub

    ''' <summary>
    ''' The parameter is Object so it can take the KeyChar directly, and the comparison with
    ''' Chr(27), the Escape character, is made late-bound. For Escape it does the same hide-and-show
    ''' as OK, keeping the entries. Any other key does nothing here.
    ''' </summary>
    Sub CheckEsc(ByVal data As Object)
        If data = Chr(27) Then
            Me.Hide()
            Form1.Show()
        End If
    End Sub

    ''' <summary>
    ''' Every KeyPress handler from here down only forwards to CheckEsc. Escape therefore dismisses
    ''' the form while any of these buttons has focus.
    ''' </summary>
    Private Sub btnOK_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnOK.KeyPress
        CheckEsc(e.KeyChar)
    End Sub

    Private Sub btnClearAll_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnClearAll.KeyPress
        CheckEsc(e.KeyChar)
    End Sub

    Private Sub btnMsrDataPreamble_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnMsrDataPreamble.KeyPress
        CheckEsc(e.KeyChar)
    End Sub

    Private Sub btnMsrDataPostamble_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnMsrDataPostamble.KeyPress
        CheckEsc(e.KeyChar)
    End Sub

    Private Sub btnTrack1Preamble_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnTrack1Preamble.KeyPress
        CheckEsc(e.KeyChar)
    End Sub

    Private Sub btnTrack1Postamble_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnTrack1Postamble.KeyPress
        CheckEsc(e.KeyChar)
    End Sub

    Private Sub btnTrack2Preamble_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnTrack2Preamble.KeyPress
        CheckEsc(e.KeyChar)
    End Sub

    Private Sub btnTrack2Postamble_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnTrack2Postamble.KeyPress
        CheckEsc(e.KeyChar)
    End Sub

    Private Sub btnTrack3Preamble_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnTrack3Preamble.KeyPress
        CheckEsc(e.KeyChar)
    End Sub

    Private Sub btnTrack3Postamble_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnTrack3Postamble.KeyPress
        CheckEsc(e.KeyChar)
    End Sub

    Private Sub btnTrackSeparator_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnTrackSeparator.KeyPress
        CheckEsc(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Last of the forwarding handlers. A button added later needs its own handler like this one
    ''' for Escape to work while it has focus.
    ''' </summary>
    Private Sub btnEndofDataTerminator_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnEndofDataTerminator.KeyPress
        CheckEsc(e.KeyChar)
    End Sub
End Class
