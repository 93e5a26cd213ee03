Imports System.Reflection
Imports Microsoft.Win32
Imports App = FpUtility.My.MyProject

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs FpUtility's forms on the test's thread, as the program joins them, with a database folder
''' and a stand-in reader folder of the test's own. Puts back the registry key the program writes.
''' </summary>
Public MustInherit Class AppTest
    Implements IDisposable

    Protected Const Key As String = "HKEY_LOCAL_MACHINE\software\norvora\fp"
    Protected Const Done As Integer = 38
    ''' <summary>The output of each key of the unshifted layout, by its place.</summary>
    Protected Const Layout As String = "`1234567890-= QWERTYUIOP[]\ASDFGHJKL;'  ZXCVBNM,./"
    Protected Shared ReadOnly TrackTags() As String = {"tr1:", "tr2:", "tr3:", "msrpre:", "msrpost:", "tr1pre:", "tr1post:", "tr2pre:", "tr2post:", "tr3pre:", "tr3post:", "trsep:", "eod:"}
    Protected ReadOnly Db As String = NewFolder()
    Protected ReadOnly ReaderDir As String = NewFolder()
    Private ReadOnly saved As New Dictionary(Of String, Object)

    Protected Sub New()
        Using k As RegistryKey = Registry.LocalMachine.CreateSubKey("software\norvora\fp")
            For Each name As String In k.GetValueNames()
                saved(name) = k.GetValue(name)
                k.DeleteValue(name)
            Next
        End Using
        Registry.SetValue(Key, "dbloc", Db)
        Environment.SetEnvironmentVariable("FP_READER_DIR", ReaderDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.LocalMachine.DeleteSubKeyTree("software\norvora\fp", False)
        For Each pair In saved
            Registry.SetValue(Key, pair.Key, pair.Value)
        Next
        CloseForms()
        Directory.Delete(Db, True)
        Directory.Delete(ReaderDir, True)
    End Sub

    Protected Shared Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "fp-" & Guid.NewGuid().ToString("N"))).FullName
    End Function

    Protected Function DbFile(Optional ByVal folder As String = Nothing) As String
        Return Path.Combine(If(folder, Db), "fpdata.txt")
    End Function

    ''' <summary>Starts the program's main form, as its start does.</summary>
    Protected Function Start() As Global.FpUtility.Form1
        Dim form As Global.FpUtility.Form1 = App.Forms.Form1
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Lets go of the reader and drops this thread's forms, so the next start is new.</summary>
    Protected Sub CloseForms()
        If App.Forms.Form_Main.CurrentReader IsNot Nothing Then App.Forms.Form_Main.CurrentReader.Dispose()
        Threading.Thread.Sleep(150)
        App.Forms.Form1 = Nothing
        App.Forms.Form3 = Nothing
        App.Forms.MsrAdvance = Nothing
        App.Forms.Form2 = Nothing
        App.Forms.AboutBox1 = Nothing
        App.Forms.Form_Main = Nothing
    End Sub

    Protected Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim until As Date = Now.AddSeconds(15)
        Do Until condition()
            If Now > until Then Throw New TimeoutException()
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' A stand-in finger: 16x16 even blocks whose grey levels are the reader's grid of it.
    ''' </summary>
    Protected Shared Function Grid(ByVal finger As Integer) As Integer()
        Return Enumerable.Range(0, 256).Select(Function(i) (finger * 37 + i * 11 + (i * i * finger) Mod 53) Mod 200).ToArray()
    End Function

    Protected Shared Function FmdXml(ByVal finger As Integer) As String
        Return "<Fmd><Grid>" & String.Join(" ", Grid(finger)) & "</Grid></Fmd>"
    End Function

    ''' <summary>Puts a finger on the reader: a 357x392 PGM file in its folder.</summary>
    Protected Function PutFinger(ByVal finger As Integer) As String
        Dim g As Integer() = Grid(finger)
        Dim header As Byte() = Text.Encoding.ASCII.GetBytes("P5" & vbLf & "357 392" & vbLf & "255" & vbLf)
        Dim pixels(357 * 392 - 1) As Byte
        For y As Integer = 0 To 391
            For x As Integer = 0 To 356
                pixels(y * 357 + x) = g((y * 16 \ 392) * 16 + x * 16 \ 357)
            Next
        Next
        Dim file As String = Path.Combine(ReaderDir, Guid.NewGuid().ToString("N") & ".pgm")
        IO.File.WriteAllBytes(file, header.Concat(pixels).ToArray())
        Return file
    End Function

    ''' <summary>Puts a finger on the reader and waits until the reader has taken it.</summary>
    Protected Sub Scan(ByVal finger As Integer)
        Dim file As String = PutFinger(finger)
        WaitFor(Function() Not IO.File.Exists(file))
    End Sub

    Protected Shared Function SimpleRecord(ByVal user As String, ByVal data As String, ByVal finger As Integer) As String()
        Return {user, "simple:" & data, FmdXml(finger)}
    End Function

    ''' <summary>A track record: its 13 fields in file order, tr1 to eod.</summary>
    Protected Shared Function TrackRecord(ByVal user As String, ByVal finger As Integer, ByVal ParamArray fields() As String) As String()
        Return {user}.Concat(TrackTags.Select(Function(tag, i) tag & fields(i))).Concat({FmdXml(finger)}).ToArray()
    End Function

    Protected Sub WriteDb(ByVal ParamArray records()() As String)
        IO.File.WriteAllLines(DbFile(), records.SelectMany(Function(r) r))
    End Sub

    ''' <summary>Clicks keys of the on-screen keyboard by their place: 13 backspace, 38 Done, 39 shift, 51 Ctrl, 53 Alt, 54 F-Key.</summary>
    Protected Shared Sub Press(ByVal ParamArray keys() As Integer)
        For Each k As Integer In keys
            KeyButton(k).PerformClick()
        Next
    End Sub

    Protected Shared Function KeyButton(ByVal place As Integer) As Button
        Return CType(App.Forms.Form3.Controls(Global.FpUtility.Module1.bi - place), Button)
    End Function

    ''' <summary>Types over the field's text on the keyboard's unshifted layout, then presses Done.</summary>
    Protected Shared Sub TypeAndDone(ByVal text As String)
        Do Until App.Forms.Form3.tb1.Text = ""
            Press(13)
        Loop
        For Each ch As Char In text
            Press(Layout.IndexOf(ch))
        Next
        Press(Done)
    End Sub

    ''' <summary>A key typed on the machine's own keyboard into the on-screen keyboard's field; True when the field swallowed it.</summary>
    Protected Shared Function KeyIn(ByVal ch As Char) As Boolean
        Dim e As New KeyPressEventArgs(ch)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(App.Forms.Form3.tb1, {e})
        Return e.Handled
    End Function

    ''' <summary>Runs action and answers the message box it shows with the button named; gives the message, or Nothing.</summary>
    Protected Shared Function Answer(ByVal button As String, ByVal action As Action) As String
        Dim message As String = Nothing
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                               If box Is Nothing Then Return
                               t.Stop()
                               message = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
                               CType(box.Controls.Cast(Of Control).First(Function(c) c.Text = button), Button).PerformClick()
                           End Sub
        t.Start()
        action()
        t.Dispose()
        Return message
    End Function
End Class
