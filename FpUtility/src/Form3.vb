''' <summary>
''' Builds and drives an on-screen keyboard. Its text box assembles a key string in a
''' caret-and-brace notation (^X for Ctrl, !X for Alt, {F1} for function keys, {+} for literal
''' special characters), and the result goes to a field on Form1 or MsrAdvance chosen by
''' ButtonNumber. MakeKeyBoard must run first: it adds the text box, 55 buttons recorded in m_items
''' in layout order, and the label, then sets bi so the Draw routines can reach each button through
''' Controls. Clicks and typed keys both flow into tb1 through ButtonArrayClick and Tb1keypress,
''' which consult the shared ShiftFlag, ControlButtonFlag, AltButtonFlag and FKeyButtonFlag. The
''' Form routines fill ControlString for the Ctrl, Alt and F-key layouts, and the matching Draw
''' routines relabel and enable buttons from it. Enter or Done calls KeyDone, which writes tb1
''' through ExtractData and then hides the form through ExitForm3 unless ExtractData asks to stay
''' open.
''' </summary>
Public Class Form3
    ''' <summary>
    ''' Accumulates the key string. Every edit path moves the caret back to the end through
    ''' EndofText, and KeyDone hands the text to ExtractData.
    ''' </summary>
    Public tb1 As New TextBox
    Public Lb1 As New Label
    ''' <summary>
    ''' Font that DrawTextUpper and DrawTextLower give ordinary keys; the local buttonfont variables
    ''' in the Add routines shadow it and affect only the first drawing.
    ''' </summary>
    Public buttonfont As New Font("arial", 13, FontStyle.Regular)
    ''' <summary>
    ''' Smaller bold font for the two-line Back/Space label.
    ''' </summary>
    Public buttonfontbackspace As New Font("arial", 8, FontStyle.Bold)
    ''' <summary>
    ''' Font for the Ctrl, Alt and F-key labels drawn from ControlString.
    ''' </summary>
    Public buttonfontcontrol As New Font("arial", 12, FontStyle.Regular)
    ''' <summary>
    ''' Caret position used wherever the text box is edited. Setting SelectionStart past the text
    ''' length places the caret at the end, so 99 acts as end-of-text for strings up to 99
    ''' characters.
    ''' </summary>
    Public EndofText As Byte = 99
    'Hardcoded: too hard 
    Dim m_items As New ArrayList() 'keep track of the button references
    Dim offsetx = 4 'edit row by row if desired
    Dim offsety = 80 'edit row by row if desired
    ''' <summary>
    ''' True while the shifted layout (symbols and lower case) is shown, so ButtonArrayClick reads
    ''' from tempstring instead of tempstring1. FormAlt, FormControl, DrawFkey and ExitForm3 reset
    ''' it.
    ''' </summary>
    Dim ShiftFlag = False
    ''' <summary>
    ''' Set by FormControl. While it is set, clicks and typed letters are written as ^ plus an
    ''' upper-case character.
    ''' </summary>
    Dim ControlButtonFlag As Boolean = False
    ''' <summary>
    ''' Set only by DrawFkey. While it is set, a click writes {F&lt;index&gt;} instead of a
    ''' character.
    ''' </summary>
    Dim FKeyButtonFlag As Boolean = False
    ''' <summary>
    ''' Set by FormAlt. While it is set, each clicked character gets a leading "!".
    ''' </summary>
    Dim AltButtonFlag As Boolean = False
    ''' <summary>
    ''' Holds from the first Ctrl KeyDown until any KeyUp, so auto-repeated KeyDown events don't
    ''' rebuild the Ctrl layout over and over.
    ''' </summary>
    Dim kdflag As Boolean = False
    ''' <summary>
    ''' Labels for the Ctrl, Alt and F-key layouts, indexed by position in Controls rather than by
    ''' m_items. Each Form routine ReDims it to bi + 1 entries.
    ''' </summary>
    Public ControlString() As String = {}

    ''' <summary>
    ''' Hides or shows the system mouse pointer and keeps the current state in Cursor.Tag. A Tag of
    ''' Nothing compares unequal to "1", so the first call hides the pointer.
    ''' </summary>
    Public Sub togglecursor()
        If Cursor.Tag <> "1" Then   'Hide the cursor
            Cursor.Hide()
            Cursor.Tag = "1"
        ElseIf Cursor.Tag = "1" Then    'Show the cursor
            Cursor.Show()
            Cursor.Tag = "0"
        End If

    End Sub

    ''' <summary>
    ''' The order of additions matters. ButtonArrayClick identifies keys by their m_items index: 13
    ''' Back Space, 38 Done, 39 and 50 shift, 51 Ctrl, 52 Space, 53 Alt, 54 F-Key.
    ''' </summary>
    Sub MakeKeyBoard()
        Dim icount As Byte
        tb1.SelectionStart = EndofText
        AddTextbox() 'Add the textbox first


        ' Row 1 has 14 square keys, m_items 0–13; the last one is Back Space.
        For icount = 1 To 14
            AddButton(icount, 1, 10)
        Next


        ' Row 2 has 13 keys, m_items 14–26, shifted right by its larger x.
        For icount = 1 To 13
            AddButton(icount, 2, 35)
        Next

        ' Row 3 has 11 keys, m_items 27–37.
        For icount = 1 To 11
            AddButton(icount, 3, 60)
        Next
        ' The wide Done key, m_items 38, follows the 11 square keys of row 3.
        AddButtonS(3, 665, 113)

        ' The left shift, m_items 39, spans 6 to 86. The ten keys (40–49) start at x 90 minus
        ' offsetx, which is 86, so they butt against it.
        AddButtonS(4, 10, 80)
        For icount = 1 To 10
            AddButton(icount, 4, 90)
        Next
        ' The right shift is m_items 50.
        AddButtonS(4, 640, 133)

        ' The bottom row holds Ctrl, Space, Alt and F-Key, m_items 51–54.
        AddButtonS(5, 7, 96)
        AddButtonS(5, 200, 400)
        AddButtonS(5, 601, 96)
        AddButtonS(5, 698, 86)

        AddLabel()

        Me.Text = "Virtual Keyboard"
        ' 57 controls (55 buttons, the text box and the label) give bi = 54, the highest m_items
        ' index. Each BringToFront moved the newest button to index 0 of Controls, so m_items(i)
        ' sits at Controls(bi - i), and the text box and label come after all buttons.
        bi = Me.Controls.Count - 3
    End Sub

    ''' <summary>
    ''' Aligns the label's left edge with the text box and places it above it, so AddTextbox must
    ''' already have set tb1.Left.
    ''' </summary>
    Sub AddLabel()
        Dim buttonfont As New Font("arial", 12, FontStyle.Regular)
        Lb1.Parent = Me
        Lb1.Top = 15
        Lb1.Left = tb1.Left
        Lb1.Font = buttonfont
        Lb1.Width = 500

        Me.Controls.Add(Lb1)
    End Sub
    ''' <summary>
    ''' Creates the input box and wires its key events. Button clicks refocus the box, and
    ''' Tb1GotFocus then puts the caret back at the end.
    ''' </summary>
    Sub AddTextbox()
        Dim buttonfont As New Font("arial", 16, FontStyle.Regular)
        tb1.Parent = Me
        tb1.Left = 100
        tb1.Top = 40
        tb1.Width = 430
        tb1.Height = 30
        tb1.Font = buttonfont

        Me.Controls.Add(tb1)
        tb1.BringToFront()

        AddHandler tb1.KeyPress, AddressOf Tb1keypress
        AddHandler tb1.KeyDown, AddressOf Tb1KeyDown
        AddHandler tb1.KeyUp, AddressOf Tb1KeyUp
        AddHandler tb1.GotFocus, AddressOf Tb1GotFocus
    End Sub


    ''' <summary>
    ''' Places square key i of a row at left x - offsetx + (i - 1) * 55 and top offsety + (row - 1)
    ''' * 55, 55 pixels on each side. Example: row 2, i = 1, x = 35 gives left 31 and top 135.
    ''' </summary>
    Sub AddButton(ByVal i, ByVal row, ByVal x)
        Dim buttonfont As New Font("arial", 16, FontStyle.Regular)
        Dim btn As Button
        btn = New Button()
        btn.Parent = Me
        btn.Bounds = New Rectangle(x - offsetx + ((i - 1) * 55), offsety + ((row - 1) * 55), 55, 55)
        btn.Font = buttonfont
        btn.TabStop = False


        ' The position in m_items is the key's identity: ButtonArrayClick maps it to a character
        ' through its layout strings.
        m_items.Add(btn)
        Me.Controls.Add(btn)

        btn.BringToFront()
        AddHandler btn.Click, AddressOf ButtonArrayClick
        AddHandler btn.MouseDown, AddressOf ButtonArrayMousedown

    End Sub

    ''' <summary>
    ''' Adds a key with its own width at absolute x; the row only sets the top. Example: row 3, x
    ''' 665, width 113 gives the Done key at left 661, top 190.
    ''' </summary>
    Sub AddButtonS(ByVal row, ByVal x, ByVal width)
        Dim buttonfont As New Font("arial", 14, FontStyle.Regular)
        Dim height As Byte = 55
        Dim btn As Button
        btn = New Button
        btn.Parent = Me
        btn.TabStop = False

        btn.Bounds = New Rectangle(x - offsetx, offsety + ((row - 1) * height), width, height)
        btn.Font = buttonfont
        m_items.Add(btn)
        Me.Controls.Add(btn)
        btn.BringToFront()
        AddHandler btn.Click, AddressOf ButtonArrayClick
        AddHandler btn.MouseDown, AddressOf ButtonArrayMousedown

    End Sub

    ''' <summary>
    ''' Lets the physical Ctrl key switch to the Ctrl layout, except for ButtonNumber 0, 1, 2, 13,
    ''' 14 and 15, whose empty case leaves the key alone.
    ''' </summary>
    Private Sub Tb1KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Select Case ButtonNumber
            Case 0, 1, 2, 13, 14, 15
            Case Else
                If kdflag = False Then

                    If e.KeyCode = Keys.ControlKey Then
                        FormControl()
                        DrawControl()
                        kdflag = True
                        Exit Sub
                    End If
                End If
        End Select


    End Sub
    Private Sub Tb1KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        kdflag = False

    End Sub

    Private Sub Tb1GotFocus()

        tb1.SelectionStart = EndofText

    End Sub

    ''' <summary>
    ''' Filters typed keys and rewrites them into the same notation the buttons produce. Setting
    ''' e.Handled stops the text box from inserting the raw character, so each rewritten case
    ''' appends to tb1.Text itself. Characters left unhandled are inserted by the text box as typed.
    ''' </summary>
    Private Sub Tb1keypress(ByVal o As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim i As Integer, validChars As String = ""
        ' Any selection means the whole text is replaced, so the box is emptied before the key is
        ' applied.
        If tb1.SelectionLength <> 0 Then tb1.Text = ""
        ' For ButtonNumber 0, lower-case letters and space are absent from validChars, so they are
        ' rejected here.
        If ButtonNumber = 0 Then validChars = ChrW(8) & """" & Chr(13) & Chr(27) & "!#$&`()*+,-./0123456789:;<=>@ABCDEFGHIJKLMNOPQRSTUVWXYZ[\]^_"
        ' Track fields 1 and 2 accept only digits, : < = >, back space, Enter and Esc.
        If ButtonNumber = 1 Or ButtonNumber = 2 Then validChars = ChrW(8) & Chr(13) & Chr(27) & "0123456789:<=>"
        If ButtonNumber = 0 Or ButtonNumber = 1 Or ButtonNumber = 2 Then
            ' The loop empties validChars on a match, so a non-empty string after the loop means
            ' the key wasn't found and is swallowed.
            For i = 1 To validChars.Length
                If e.KeyChar = Mid(validChars, i, 1) Then
                    validChars = ""
                    Exit For
                End If
            Next
            If validChars <> "" Then
                e.Handled = True
                Exit Sub
            End If

        End If
        Select Case e.KeyChar
            ' Back space is done by hand so that a brace group or a ^ pair is removed as one unit.
            Case Chr(8)
                e.Handled = True
                If tb1.Text.Length <> 0 Then
                    If Mid(tb1.Text, tb1.Text.Length, 1) = "}" Then
                        ' The search starts before the character in the braces, which may be a
                        ' brace itself, as in "{{}".
                        For i = tb1.Text.Length - 2 To 1 Step -1
                            ' Cutting before the opening brace removes the whole group: "AB{+}"
                            ' becomes "AB". Exit Select leaves the outer Select, which skips the
                            ' single-character removal below.
                            If Mid(tb1.Text, i, 1) = "{" Then
                                tb1.Text = Mid(tb1.Text, 1, i - 1)
                                Exit Select

                            End If
                        Next
                    End If
                    ' A ^ second from the end marks a Ctrl pair, so "A^C" loses two characters and
                    ' becomes "A". A trailing } with no { before it falls through to here and is
                    ' removed alone.
                    If tb1.Text.Length > 1 Then
                        If Mid(tb1.Text, tb1.Text.Length - 1, 1) = "^" Then
                            tb1.Text = Mid(tb1.Text, 1, tb1.Text.Length - 2)
                        Else
                            tb1.Text = Mid(tb1.Text, 1, tb1.Text.Length - 1)
                        End If
                    Else
                        tb1.Text = Mid(tb1.Text, 1, tb1.Text.Length - 1)
                    End If
                End If

            Case Else
                Select Case e.KeyChar
                    ' Enter commits through KeyDone, and Esc leaves without writing tb1 anywhere.
                    ' Neither exits the handler, so the key still passes through the rewriting
                    ' below.
                    Case Chr(13)
                        Call KeyDone()
                    Case Chr(27) 'esc
                        Call ExitForm3()
                End Select

                ' In Ctrl mode, letters and the listed punctuation become ^ plus upper case. The
                ' keys 2, 6 and - stand for @, ^ and _, so pressing 6 appends "^^". Other
                ' characters fall through to the escaping below.
                If ControlButtonFlag Then
                    e.Handled = True

                    Select Case e.KeyChar
                        Case "A" To "Z", "a" To "z", "[" To "_", "@", "^", "2", "6", "-"
                            If e.KeyChar = "2" Then e.KeyChar = "@"
                            If e.KeyChar = "6" Then e.KeyChar = "^"
                            If e.KeyChar = "-" Then e.KeyChar = "_"
                            tb1.Text += "^" + UCase(e.KeyChar)
                            ' The jump skips the escaping Select. Without it, a key rewritten to
                            ' "^" would also append "{^}".
                            GoTo done
                    End Select

                End If
                Select Case e.KeyChar

                    ' These six characters are wrapped in braces so they stay distinct from the ^
                    ' and ! prefixes, and back space can remove the three-character group at once.
                    Case "+"
                        e.Handled = True
                        tb1.Text += "{+}"
                    Case "!"
                        e.Handled = True
                        tb1.Text += "{!}"
                    Case "#"
                        e.Handled = True
                        tb1.Text += "{#}"
                    Case "^"
                        e.Handled = True
                        tb1.Text += "{^}"
                    Case "{"
                        e.Handled = True
                        tb1.Text += "{{}"
                    Case "}"
                        e.Handled = True
                        tb1.Text += "{}}"
                    ' Typed lower-case letters are stored in upper case, matching what the
                    ' unshifted buttons write.
                    Case "a" To "z"
                        e.Handled = True
                        tb1.Text += UCase(e.KeyChar)
                End Select

        End Select
done:
        tb1.SelectionStart = EndofText
    End Sub

    ''' <summary>
    ''' A right-click on any key shows or hides the mouse pointer.
    ''' </summary>
    Sub ButtonArrayMousedown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            togglecursor()
        End If


    End Sub

    ''' <summary>
    ''' Turns a click into text using the button's m_items index. Special keys are handled in the
    ''' Select; any other index takes the character at position index + 1 of the active layout
    ''' string. tb1.Focus comes first so the caret and key events stay in the text box.
    ''' </summary>
    Private Sub ButtonArrayClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim s As String
        Dim tempstring, tempstring1 As String
        Dim index As Integer
        If ButtonNumber = 1 Or ButtonNumber = 2 Then
            ' Both layout strings run in m_items order with a space at each special key. For
            ' ButtonNumber 1 and 2, the ; , . keys become : < >, which with = are the only
            ' punctuation DrawTextUpper leaves enabled for them.
            tempstring1 = "`1234567890-= QWERTYUIOP[]\ASDFGHJKL:'  ZXCVBNM<>/    "
        Else
            tempstring1 = "`1234567890-= QWERTYUIOP[]\ASDFGHJKL;'  ZXCVBNM,./    "
        End If

        tempstring = "~!@#$%^&*()_+ qwertyuiop{}|asdfghjkl:""  zxcvbnm<>?    "
        tb1.Focus()
        index = m_items.IndexOf(sender)
        Select Case index
            ' Same grouped deletion as typed back space, plus an Alt pair: "A!Q" becomes "A" in
            ' one click.
            Case 13
                If tb1.Text.Length <> 0 Then
                    If Mid(tb1.Text, tb1.Text.Length, 1) = "}" Then
                        For index = tb1.Text.Length - 2 To 1 Step -1
                            If Mid(tb1.Text, index, 1) = "{" Then
                                tb1.Text = Mid(tb1.Text, 1, index - 1)
                                GoTo jump
                            End If
                        Next
                    End If
                    If tb1.Text.Length > 1 Then
                        If Mid(tb1.Text, tb1.Text.Length - 1, 1) = "^" Then
                            tb1.Text = Mid(tb1.Text, 1, tb1.Text.Length - 2)
                            GoTo jump
                        ElseIf Mid(tb1.Text, tb1.Text.Length - 1, 1) = "!" Then
                            tb1.Text = Mid(tb1.Text, 1, tb1.Text.Length - 2)
                            GoTo jump
                        End If
                    End If
                    tb1.Text = Mid(tb1.Text, 1, tb1.Text.Length - 1)
                End If
jump:
                tb1.SelectionStart = EndofText
                Exit Sub
            ' Done commits the entry the same way Enter does.
            Case 38
                tb1.SelectionStart = EndofText
                tb1.SelectionLength = 0
                Call KeyDone()
                Exit Sub

            ' Shift toggles between the two layouts and leaves Alt and F-key mode. DrawTextUpper
            ' and DrawTextLower also clear Ctrl mode, and Ctrl and Alt leave the shifted layout.
            Case 39, 50
                AltButtonFlag = False
                FKeyButtonFlag = False
                ' A set ShiftFlag means the shifted layout is up, so DrawTextUpper restores the
                ' plain one.
                If ShiftFlag = True Then
                    DrawTextUpper()
                    ShiftFlag = False
                Else

                    DrawTextLower()
                    ShiftFlag = True
                End If
                Exit Sub

            ' FormControl sets ControlButtonFlag and fills ControlString before DrawControl reads
            ' it. A second Ctrl press in Ctrl mode is ignored.
            Case 51
                AltButtonFlag = False
                FKeyButtonFlag = False

                If ControlButtonFlag = False Then
                    FormControl()
                    DrawControl()
                Else
                    Exit Sub
                End If
                Exit Sub

            ' FormAlt sets AltButtonFlag, so a repeated Alt press is ignored until a shift press
            ' redraws the plain layouts.
            Case 53
                ControlButtonFlag = False
                FKeyButtonFlag = False
                If AltButtonFlag = False Then
                    FormAlt()
                    DrawAlt()
                Else
                    Exit Sub
                End If
                Exit Sub

            Case 54
                ControlButtonFlag = False
                AltButtonFlag = False
                If FKeyButtonFlag = False Then
                    ' FormFkey must run before DrawFkey, which reads ControlString. The F-key
                    ' layout stays until a shift press clears the flags and redraws.
                    FormFkey()
                    DrawFkey()
                Else
                    Exit Sub
                End If
                Exit Sub
        End Select

        'NOTE: DONT COMMENT OUT BELOW
        If tb1.SelectionLength <> 0 Then
            ' Any selection empties the box before the key's text is appended.
            tb1.Text = ""
        End If

        ' The number-row index becomes the F-key number: key 1 (index 1) gives "{F1}", and =
        ' (index 12) gives "{F12}".
        If FKeyButtonFlag = True Then
            index = m_items.IndexOf(sender)
            s = "{" & "F" & index & "}"
            tb1.Text = tb1.Text & s
            tb1.SelectionStart = EndofText
            Exit Sub
        End If

        Try


            ' Index i reads character i + 1 because Mid is 1-based. For example, the Q key, index
            ' 14, yields "Q" from tempstring1.
            If ShiftFlag = False Then
                s = Mid(tempstring1, index + 1, 1)
            Else
                s = Mid(tempstring, index + 1, 1)
            End If
            If ControlButtonFlag = False Then
                ' Escaping happens before the Alt prefix, so Alt with + appends "!{+}".
                If s = "!" Or s = "#" Or s = "+" Or s = "^" Or s = "{" Or s = "}" Then
                    s = "{" & s & "}"
                End If
                If AltButtonFlag = True Then
                    s = "!" & s
                End If
                tb1.Text += s
            Else
                ' Same mapping as typed keys in Ctrl mode. The space bar still writes a plain
                ' space instead of "^ ".
                If s = "2" Then s = "@"
                If s = "6" Then s = "^"
                If s = "-" Then s = "_"
                If s <> " " Then
                    tb1.Text += "^" & UCase(s)
                Else
                    tb1.Text += " "
                End If

            End If

            tb1.SelectionStart = EndofText
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' ExtractData returns True when the entry must stay open: an empty database location, or
    ''' ConnectToServer returning True. Otherwise the box is cleared and the form hidden.
    ''' </summary>
    Private Sub KeyDone()
        If ExtractData() = True Then
            Exit Sub
        End If

        tb1.Text = ""
        Call ExitForm3()
    End Sub

    ''' <summary>
    ''' Relabels every button for the unshifted layout. It walks m_items indices from bi down to 0
    ''' and reaches each one as Controls(bi - index); with bi = 54, index 0 is Controls(54), the
    ''' back-quote key. Each key is re-enabled before the per-field disabling below.
    ''' </summary>
    Public Sub DrawTextUpper()
        Dim s As String = ""
        Dim index As Int16
        Dim tempstring As String

        If ButtonNumber = 1 Or ButtonNumber = 2 Then
            tempstring = "`1234567890-= QWERTYUIOP[]\ASDFGHJKL:'  ZXCVBNM<>/ " 'normal
        Else
            tempstring = "`1234567890-= QWERTYUIOP[]\ASDFGHJKL;'  ZXCVBNM,./ " 'normal
        End If

        ControlButtonFlag = False
        For index = bi To 0 Step -1
            Select Case index

                Case 13
                    s = "Back" & Chr(13) & Chr(10) & "Space"
                    Controls(Math.Abs(index - bi)).Font = buttonfontbackspace
                Case 38
                    s = "Done"
                Case 39, 50
                    s = "shift"
                Case 51
                    s = "Ctrl"
                Case 52
                    s = "Space"

                Case 53
                    s = "Alt"
                Case 54
                    s = "F-Key"
                Case Else
                    s = Mid(tempstring, index + 1, 1)
            End Select

            Controls(Math.Abs(index - bi)).Text = s
            Controls(Math.Abs(index - bi)).Enabled = True

            'Stop user from adding controls to Function and Numbers
            Select Case ButtonNumber
                ' Ctrl and Alt are hidden for ButtonNumber 0, 1, 2, 13 and 14 and shown otherwise.
                ' DrawTextLower never touches Visible, so this choice holds across shift presses.
                Case 0, 1, 2, 13, 14
                    Select Case index
                        Case 51, 53 'Control, Alt on bottom line
                            Controls(Math.Abs(index - bi)).Visible = False
                    End Select
                Case Else 'user name must start with letter, cant add named to other things
                    Select Case index
                        Case 51, 53 'Control, Alt on bottom line
                            Controls(Math.Abs(index - bi)).Visible = True
                    End Select

            End Select


            ' For track fields 1 and 2, only the digits, =, :, <, >, Back Space, Done, Space and
            ' F-Key stay enabled.
            If ButtonNumber = 1 Or ButtonNumber = 2 Then
                Select Case index
                    Case 0, 11, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 34, 35, 37, 39, 40, 41, 42, 43, 44, 45, 46, 49, 50, 51, 53
                        Controls(Math.Abs(index - bi)).Enabled = False
                End Select
            End If
            If s.StartsWith("Back") Then
                Controls(Math.Abs(index - bi)).Font = buttonfontbackspace
            Else
                Controls(Math.Abs(index - bi)).Font = buttonfont

            End If

        Next 'index

    End Sub

    ''' <summary>
    ''' Same walk as DrawTextUpper, but with the shifted layout: symbols on the number row and
    ''' lower-case letters.
    ''' </summary>
    Private Sub DrawTextLower()
        Dim s As String
        Dim index As Int16
        Dim tempstring As String

        tempstring = "~!@#$%^&*()_+ qwertyuiop{}|asdfghjkl:""  zxcvbnm<>? " 'normal
        ControlButtonFlag = False
        For index = bi To 0 Step -1

            Select Case index
                Case 13
                    s = "Back" & Chr(13) & Chr(10) & "Space"
                Case 38
                    s = "Done"
                Case 39, 50
                    s = "shift"
                Case 51
                    s = "Ctrl"
                Case 52
                    s = "Space"

                Case 53
                    s = "Alt"
                Case 54
                    s = "F-Key"
                Case Else
                    s = Mid(tempstring, index + 1, 1)
            End Select
            ' A single & in button text is taken as a mnemonic marker and not shown, so it is
            ' doubled to display.
            If s = "&" Then s = "&&"
            Controls(Math.Abs(index - bi)).Text = s
            Controls(Math.Abs(index - bi)).Enabled = True
            ' For ButtonNumber 0, the symbols left enabled are ! @ # $ ^ & * ( ) _ + < >, all of
            ' which Tb1keypress also accepts for this field. The lower-case letters are disabled.
            If ButtonNumber = 0 Then 'Username
                Select Case index
                    Case 0, 5, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 34, 35, 36, 37, 40, 41, 42, 43, 44, 45, 46, 49, 51, 53 'Username starting with a letter
                        Controls(Math.Abs(index - bi)).Enabled = False
                End Select

            End If

            If s.StartsWith("Back") Then
                Controls(Math.Abs(index - bi)).Font = buttonfontbackspace
            Else
                Controls(Math.Abs(index - bi)).Font = buttonfont
            End If

        Next 'index

    End Sub

    ''' <summary>
    ''' Shows the Alt layout from ControlString and indexes Controls directly, so ControlString(i)
    ''' labels m_items(bi - i). ControlString(40), "!Q", lands on m_items 14, the Q key.
    ''' </summary>
    Private Sub DrawAlt()
        Dim i As Object

        For i = 0 To bi Step 1
            ' Disables the number row (Controls 42–54) and the / . , ' ; keys (Controls 5–7, 17,
            ' 18), which FormAlt left blank.
            If (i >= 5 AndAlso i <= 7) OrElse i = 17 OrElse i = 18 OrElse (i >= 42 AndAlso i <= 54) Then
                Controls.Item(i).enabled = False
                Controls.Item(Math.Abs(i)).Text = ControlString(i)
            ElseIf i = 0 OrElse i = 1 OrElse i = 2 OrElse i = 3 OrElse i = 4 OrElse i = 15 OrElse i = 16 OrElse i = 41 Then
                Controls.Item(i).enabled = True

            Else
                Controls.Item(Math.Abs(i)).Text = ControlString(i)
                Controls.Item(Math.Abs(i)).Font = buttonfontcontrol
                Controls.Item(i).enabled = True

            End If
        Next


    End Sub

    ''' <summary>
    ''' Sets Alt mode and clears shift so clicks read the unshifted layout. Every slot starts as one
    ''' space so unlisted buttons show blank; then the letter and bracket keys get "!" labels in
    ''' Controls order.
    ''' </summary>
    Private Sub FormAlt()
        Dim i As Object

        AltButtonFlag = True
        ShiftFlag = False
        ReDim ControlString(bi)
        For i = 0 To bi
            ControlString(i) = " "
        Next

        ControlString(40) = "!Q"
        ControlString(39) = "!W"
        ControlString(38) = "!E"
        ControlString(37) = "!R"
        ControlString(36) = "!T"
        ControlString(35) = "!Y"
        ControlString(34) = "!U"
        ControlString(33) = "!I"
        ControlString(32) = "!O"
        ControlString(31) = "!P"
        ControlString(30) = "!["
        ControlString(29) = "!]"
        ControlString(28) = "!\"
        ControlString(27) = "!A"
        ControlString(26) = "!S"
        ControlString(25) = "!D"
        ControlString(24) = "!F"
        ControlString(23) = "!G"
        ControlString(22) = "!H"
        ControlString(21) = "!J"
        ControlString(20) = "!K"
        ControlString(19) = "!L"
        ControlString(14) = "!Z"
        ControlString(13) = "!X"
        ControlString(12) = "!C"
        ControlString(11) = "!V"
        ControlString(10) = "!B"
        ControlString(9) = "!N"
        ControlString(8) = "!M"

    End Sub

    ''' <summary>
    ''' Labels Controls 53 down to 42, which are m_items 1–12, as F1–F12. This matches the
    ''' {F&lt;index&gt;} text ButtonArrayClick writes for those keys. DrawFkey, not this routine,
    ''' sets FKeyButtonFlag.
    ''' </summary>
    Private Sub FormFkey()
        Dim i As Object

        ReDim ControlString(bi)
        For i = 0 To bi
            ControlString(i) = " "
        Next

        ControlString(53) = "F1"
        ControlString(52) = "F2"
        ControlString(51) = "F3"
        ControlString(50) = "F4"
        ControlString(49) = "F5"
        ControlString(48) = "F6"
        ControlString(47) = "F7"
        ControlString(46) = "F8"
        ControlString(45) = "F9"
        ControlString(44) = "F10"
        ControlString(43) = "F11"
        ControlString(42) = "F12"

    End Sub

    ''' <summary>
    ''' Sets F-key mode. It blanks and disables the three letter rows and the back-quote key, and
    ''' labels the number row from ControlString.
    ''' </summary>
    Private Sub DrawFkey()
        Dim i As Object

        FKeyButtonFlag = True
        ControlButtonFlag = False
        ShiftFlag = False
        For i = 0 To bi Step 1
            If (i >= 5 AndAlso i <= 14) OrElse (i >= 17 AndAlso i <= 40) OrElse i = 18 OrElse i = 54 Then
                Controls.Item(i).enabled = False
                Controls.Item(Math.Abs(i)).Text = ""
            ElseIf i = 0 OrElse i = 1 OrElse i = 2 OrElse i = 3 OrElse i = 4 OrElse i = 15 OrElse i = 16 OrElse i = 41 Then
                Controls.Item(i).enabled = True

            Else
                Controls.Item(Math.Abs(i)).Text = ControlString(i)
                Controls.Item(Math.Abs(i)).Font = buttonfontcontrol
                Controls.Item(i).enabled = True

            End If
        Next


    End Sub

    ''' <summary>
    ''' Disables the same punctuation as DrawAlt and the number row, except 2, 6 and - (Controls 52,
    ''' 48, 43). Those three carry the ^@, ^^ and ^_ labels.
    ''' </summary>
    Private Sub DrawControl()
        Dim i As Object

        For i = 0 To bi Step 1
            If (i >= 5 AndAlso i <= 7) OrElse i = 17 OrElse i = 18 OrElse i = 42 OrElse (i >= 44 AndAlso i <= 47) OrElse (i >= 49 AndAlso i <= 51) OrElse i = 53 OrElse i = 54 Then
                Controls.Item(i).enabled = False
                Controls.Item(Math.Abs(i)).Text = ControlString(i)
            ElseIf i = 0 OrElse i = 1 OrElse i = 2 OrElse i = 3 OrElse i = 4 OrElse i = 15 OrElse i = 16 OrElse i = 41 Then
                Controls.Item(i).enabled = True

            Else
                Controls.Item(Math.Abs(i)).Text = ControlString(i)
                Controls.Item(Math.Abs(i)).Font = buttonfontcontrol
                Controls.Item(i).enabled = True

            End If
        Next


    End Sub

    ''' <summary>
    ''' Sets Ctrl mode and labels each usable key with its ASCII control-character name above its
    ''' caret notation. For example, ControlString(40) on the Q key reads DC1 and ^Q; the CR/LF pair
    ''' splits each label onto two lines.
    ''' </summary>
    Private Sub FormControl()
        Dim i As Object

        ControlButtonFlag = True
        ShiftFlag = False
        ReDim ControlString(bi)
        For i = 0 To bi
            ControlString(i) = " "
        Next


        ControlString(52) = "NUL" & Chr(13) & Chr(10) & "^@"
        ControlString(48) = "RS" & Chr(13) & Chr(10) & "^^"
        ControlString(43) = "US" & Chr(13) & Chr(10) & "^_"


        ControlString(40) = "DC1" & Chr(13) & Chr(10) & "^Q"
        ControlString(39) = "ETB" & Chr(13) & Chr(10) & "^W"
        ControlString(38) = "ENQ" & Chr(13) & Chr(10) & "^E"
        ControlString(37) = "DC2" & Chr(13) & Chr(10) & "^R"
        ControlString(36) = "DC4" & Chr(13) & Chr(10) & "^T"
        ControlString(35) = "EM" & Chr(13) & Chr(10) & "^Y"
        ControlString(34) = "NAK" & Chr(13) & Chr(10) & "^U"
        ControlString(33) = "HT" & Chr(13) & Chr(10) & "^I"
        ControlString(32) = "SI" & Chr(13) & Chr(10) & "^O"
        ControlString(31) = "DLE" & Chr(13) & Chr(10) & "^P"
        ControlString(30) = "ESC" & Chr(13) & Chr(10) & "^["
        ControlString(29) = "GS" & Chr(13) & Chr(10) & "^]"
        ControlString(28) = "FS" & Chr(13) & Chr(10) & "^\"

        ControlString(27) = "SOH" & Chr(13) & Chr(10) & "^A"
        ControlString(26) = "DC3" & Chr(13) & Chr(10) & "^S"
        ControlString(25) = "EOT" & Chr(13) & Chr(10) & "^D"
        ControlString(24) = "ACK" & Chr(13) & Chr(10) & "^F"
        ControlString(23) = "BEL" & Chr(13) & Chr(10) & "^G"
        ControlString(22) = "BS" & Chr(13) & Chr(10) & "^H"
        ControlString(21) = "LF" & Chr(13) & Chr(10) & "^J"
        ControlString(20) = "VT" & Chr(13) & Chr(10) & "^K"
        ControlString(19) = "FF" & Chr(13) & Chr(10) & "^L"

        ControlString(14) = "SUB" & Chr(13) & Chr(10) & "^Z"
        ControlString(13) = "CAN" & Chr(13) & Chr(10) & "^X"
        ControlString(12) = "ETX" & Chr(13) & Chr(10) & "^C"
        ControlString(11) = "SYN" & Chr(13) & Chr(10) & "^V"
        ControlString(10) = "STX" & Chr(13) & Chr(10) & "^B"
        ControlString(9) = "SO" & Chr(13) & Chr(10) & "^N"
        ControlString(8) = "CR" & Chr(13) & Chr(10) & "^M"


    End Sub

    ''' <summary>
    ''' Copies tb1 to the field picked by ButtonNumber, then recomputes whether Form1's save button
    ''' is enabled. Fields: 0–2 tracks, 3–12 MsrAdvance framing fields, 13 user id, 14 database
    ''' location, 15 user data, 16 override. It returns True only to keep the keyboard open;
    ''' reaching the end returns False.
    ''' </summary>
    Private Function ExtractData() As Boolean
        Select Case ButtonNumber
            Case 0
                Form1.Track1.Text = tb1.Text
            Case 1
                Form1.Track2.Text = tb1.Text
            Case 2
                Form1.Track3.Text = tb1.Text
            Case 3
                MsrAdvance.MsrDataPreamble.Text = tb1.Text
            Case 4
                MsrAdvance.MsrDataPostamble.Text = tb1.Text
            Case 5

                MsrAdvance.Track1Preamble.Text = tb1.Text

            Case 6
                MsrAdvance.Track1Postamble.Text = tb1.Text
            Case 7
                MsrAdvance.Track2Preamble.Text = tb1.Text
            Case 8
                MsrAdvance.Track2Postamble.Text = tb1.Text
            Case 9
                MsrAdvance.Track3Preamble.Text = tb1.Text
            Case 10
                MsrAdvance.Track3Postamble.Text = tb1.Text
            Case 11
                MsrAdvance.TrackSeparator.Text = tb1.Text
            Case 12
                MsrAdvance.EndofDataTerminator.Text = tb1.Text
            Case 13
                Form1.UserId.Text = tb1.Text
                ' For an existing user, Exit Function returns False. KeyDone still closes the
                ' keyboard, but the save-button rules below are skipped.
                If Form1.CheckIfUserExists = True Then
                    Exit Function
                End If

                ' A non-empty user id locks the database location and user list and allows
                ' cancelling.
                If Form1.UserId.Text <> "" Then
                    Form1.grpDatabaseLocation.Enabled = False
                    Form1.btnCancel.Enabled = True
                    Form1.grpUserIds.Enabled = False
                End If
            Case 14
                Dim OriginalDBL As String
                OriginalDBL = Form1.DBLocation.Text

                ' An empty location shows a message and returns True, so the keyboard stays open
                ' for another try.
                If tb1.Text = "" Then
                    MsgBox("Enter a Database Location")
                    Return True
                End If


                Form1.DBLocation.Text = tb1.Text
                ' A path starting with \\ goes to ConnectToServer through DBL with any trailing
                ' backslash removed. A True result keeps the keyboard open and skips the copy
                ' below.
                If Form1.DBLocation.Text.StartsWith("\\") Then
                    If Mid(Form1.DBLocation.Text, Form1.DBLocation.Text.Length, 1) = "\" Then
                        DBL = Mid(Form1.DBLocation.Text, 1, Form1.DBLocation.Text.Length - 1)
                    Else
                        DBL = Form1.DBLocation.Text
                    End If
                    If ConnectToServer() = True Then
                        Return True
                    End If

                End If

                Dim fromPath As String = OriginalDBL
                Dim toPath As String = Form1.DBLocation.Text

                ' Trailing backslashes are dropped so appending "\fpdata.txt" gives a single
                ' separator: "C:\data\" yields "C:\data\fpdata.txt".
                If Mid(fromPath, fromPath.Length, 1) = "\" Then
                    fromPath = Mid(fromPath, 1, fromPath.Length - 1)
                End If
                If Mid(toPath, toPath.Length, 1) = "\" Then
                    toPath = Mid(toPath, 1, toPath.Length - 1)
                End If


                ' The current database file is copied only if one already exists at the new path
                ' and the user agrees to overwrite it. Form1.GetUsers runs either way.
                If IO.File.Exists(toPath & "\fpdata.txt") Then
                    If MsgBox("Database exists in new location, Overwrite with current database?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        IO.File.Copy(fromPath & "\fpdata.txt", toPath & "\fpdata.txt", True)
                    End If
                End If
                Form1.GetUsers()

            Case 15

                Form1.SimpleData.Text = tb1.Text
                ' For a selected user, save is enabled only while the edited data differs from
                ' strSavedUserData.
                strCurrentUserData = Form1.SimpleData.Text
                If Form1.SimpleData.Text <> "" Then
                    Form1.btnCancel.Enabled = True
                    Form1.grpDatabaseLocation.Enabled = False
                End If
                If Form1.ListBox1.SelectedIndex <> -1 Then
                    If strCurrentUserData <> strSavedUserData Then
                        Form1.btnSaveUser.Enabled = True
                    Else 'the user didnt change the data
                        Form1.btnSaveUser.Enabled = False
                    End If
                End If

            Case 16
                Form1.Override.Text = tb1.Text

        End Select

        ' With no user selected, save needs both a user id and user data. The only exception is
        ' the id "manager", in any letter case, which also opens ManagerAccess.
        If Form1.ListBox1.SelectedIndex = -1 Then 'new user
            If Form1.UserId.Text <> "" And Form1.SimpleData.Text <> "" Then
                Form1.btnSaveUser.Enabled = True
            Else
                Form1.btnSaveUser.Enabled = False
                If LCase(Form1.UserId.Text) = "manager" Then
                    Form1.btnSaveUser.Enabled = True
                    Form1.ManagerAccess.Show()
                End If

            End If
        End If
        ' The first test runs before msrdataokay is set, so it relies on a flag left by an earlier
        ' entry. After it, any non-empty entry marks the MSR data as okay.
        If Form1.RadioButton1.Checked = False Then
            If tb1.Text <> "" And Form1.UserId.Text <> "" And Form1.msrdataokay = True Then
                Form1.btnSaveUser.Enabled = True
            End If

            If tb1.Text <> "" Then Form1.msrdataokay = True

            If tb1.Text <> "" And Form1.CheckBox1.Checked = True Then
                Form1.btnSaveUser.Enabled = True
            End If

        Else 'NO ENROLL

            If tb1.Text <> "" And Form1.msrdataokay = True Then
                Form1.btnSaveUser.Enabled = True
            End If

        End If
    End Function

    ''' <summary>
    ''' Returns to the form that opened the keyboard: MsrAdvance when MSRadvanceFlag is set, which
    ''' is then cleared, otherwise Form1. Only ShiftFlag is reset; the other mode flags and the
    ''' drawn layout stay as they are.
    ''' </summary>
    Sub ExitForm3()
        If MSRadvanceFlag Then

            MsrAdvance.Show()
            MSRadvanceFlag = False
            Me.Hide()
        Else
            Form1.Show()
            Me.Hide()
        End If
        ShiftFlag = False
    End Sub
End Class
