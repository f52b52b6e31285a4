Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' Each test drives Form1 through a fresh Shown, which lays out new files and registry values, then
''' checks the collected message-box texts and temp.txt. The tests share module state, settings, the
''' registry and the current directory, so they depend on the assembly-wide switch that stops
''' parallel runs.
''' </summary>
Public Class FormTest
    ''' <summary>
    ''' A jwc_temp.txt header with all sixteen hs scales at 1 and group 0, ending at "#" with no
    ''' element; callers append the picked element and can swap the first "hs 1" for another scale.
    ''' </summary>
    Const Circle As String = "hq" & vbCrLf & "hs 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1" & vbCrLf & "lg0" & vbCrLf & "#" & vbCrLf

    ''' <summary>
    ''' Skips a leading "ci" word and parses the rest invariantly, so "ci 105 0 5" gives {105, 0,
    ''' 5}; a line starting with any other word would throw, so it is only used on circle lines and
    ''' plain four-number lines.
    ''' </summary>
    Private Shared Function Numbers(line As String) As Double()
        Return line.Split(" "c).Skip(If(line.StartsWith("ci "), 1, 0)).Select(Function(v) Double.Parse(v, Globalization.CultureInfo.InvariantCulture)).ToArray()
    End Function

    ''' <summary>
    ''' Calls the protected On... method by reflection so the control's own handlers run, and the
    ''' caller can read Handled or Cancel from e afterwards.
    ''' </summary>
    Private Shared Sub Raise(control As Control, name As String, e As EventArgs)
        GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {e})
    End Sub

    ''' <summary>
    ''' With the default entries (a circle of radius 100, thickness 30, scallop radius 5, pitch 10),
    ''' Execute writes 62 scallops of two arcs and two four-number lines each, shows no message box
    ''' and closes the form.
    ''' </summary>
    <Fact>
    Public Sub ExecuteWritesTheScallopedBandSavesTheEntriesAndCloses()
        Dim s As New Shown()
        Dim f = s.Show()
        s.Click("Button1")
        Assert.Empty(s.Boxes)
        Assert.True(f.IsDisposed)
        Dim lines = s.Output().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(62 * 4, lines.Length)
        For i = 0 To 61
            Assert.StartsWith("ci ", lines(4 * i))
            Assert.StartsWith("ci ", lines(4 * i + 1))
            Assert.Equal(4, Numbers(lines(4 * i + 2)).Length)
            Assert.Equal(4, Numbers(lines(4 * i + 3)).Length)
        Next
        Assert.All(lines.SelectMany(Function(l) Numbers(l)), Sub(v) Assert.False(Double.IsNaN(v) Or Double.IsInfinity(v)))
        ' The first scallop sits on the circle's radius plus its own, and the step is 360 / 62.
        Assert.Equal({105.0, 0, 5}, Numbers(lines(0)).Take(3))
        ' Compared to 9 places, since 360 / 62 is not exact.
        Assert.Equal(360 / 62, Numbers(lines(4)).Last(), 9)
        ' The saved entries start with the full version header, which replaces the shorter one
        ' Shown wrote; the fifth line, the line width, is empty because CheckBox3 stayed off.
        Assert.Equal({"calterex    ver 1.0.0.0", "30", "5", "10", "", "False", "False", "False", "False"},
                     File.ReadAllLines(Path.Combine(s.Folder, "calterex.dat")))
    End Sub

    <Fact>
    Public Sub OptionsAddTheSolidTheLineWidthAndTheHatchAttribute()
        Dim s As New Shown()
        Dim f = s.Show()
        ' The dialog is preset to red and Run answers it with OK, so red becomes the solid colour,
        ' written as lc10 255.
        f.ColorDialog1.Color = Color.FromArgb(255, 0, 0)
        ' Checking CheckBox2 opens the colour dialog modally, so it must go through Run to be
        ' answered.
        s.Run(Sub() s.Check("CheckBox2").Checked = True)
        s.Check("CheckBox3").Checked = True
        s.Box("TextBox4").Text = "3"
        s.Check("CheckBox4").Checked = True
        s.Box("TextBox3").Text = "20"
        s.Click("Button1")
        Dim lines = s.Output().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        ' The ring's 130 is the circle's 100 plus the thickness of 30, and lw3 comes from
        ' TextBox4.
        Assert.Equal({"lc10 255", "so 0 0 130 1 0 0 6.28318530717959 100", "lw3"}, lines.Take(3))
        Dim shapes = lines.Skip(3).ToArray()
        ' A pitch of 20 gives half the 62 scallops of the standard pitch of 10.
        Assert.Equal(31 * 8, shapes.Length)
        ' Every shape is preceded by the z1 hatch attribute, so even entries are z1 and odd
        ' entries are the shapes.
        For i = 0 To shapes.Length - 1 Step 2
            Assert.Equal("z1", shapes(i))
            Assert.NotEqual("z1", shapes(i + 1))
        Next
    End Sub

    <Theory>
    <InlineData("60", "ci 0 0 100", "書き込むレイヤグループの縮尺が【 1/60 】ですが続けますか？。")>
    <InlineData("1", "ci 0 0 100 0 90 1 0", "円弧、楕円弧です。")>
    Public Sub ALargeScaleAnsweredNoOrAPickedArcClosesWithoutWriting(scale As String, picked As String, message As String)
        ' Replace changes only the first hs field, since "hs 1" occurs once; the answer No
        ' declines the scale question, while the picked arc is refused outright.
        Dim s As New Shown(Circle.Replace("hs 1", "hs " & scale) & picked & vbCrLf) With {.Answer = DialogResult.No}
        Dim f = s.Show()
        s.Click("Button1")
        Assert.Equal(message, s.Boxes.Single())
        Assert.True(f.IsDisposed)
        Assert.Null(s.Output())
    End Sub

    <Theory>
    <InlineData("0", "5", "10", Nothing, "厚さの指定が不正です。")>
    <InlineData("30", "5", "10", "0", "線巾の指定が不正です。")>
    <InlineData("30", "0", "10", Nothing, "半径の指定が不正です。")>
    <InlineData("30", "5", "0", Nothing, "円弧のピッチの指定が不正です。")>
    <InlineData("9", "5", "10", Nothing, "半径は、厚さの１／２以下です。")>
    <InlineData("30", "5", "4", Nothing, "半径より小さな弧長は指定できません。")>
    Public Sub InputCheckShowsTheFirstBrokenRuleAndKeepsTheWindow(thickness As String, radius As String, pitch As String, width As String, message As String)
        Dim s As New Shown()
        Dim f = s.Show()
        s.Box("TextBox1").Text = thickness
        s.Box("TextBox2").Text = radius
        s.Box("TextBox3").Text = pitch
        If width IsNot Nothing Then
            s.Check("CheckBox3").Checked = True
            s.Box("TextBox4").Text = width
        End If
        s.Click("Button1")
        Assert.Equal(message, s.Boxes.Last())
        Assert.False(f.IsDisposed)
        Assert.Null(s.Output())
        ' The form stays open after a refused entry, so it is closed here.
        f.Close()
    End Sub

    <Fact>
    Public Sub TheKeyFilterLetsOnlyDigitsAndControlKeysThrough()
        Dim s As New Shown()
        Dim f = s.Show()
        For Each name In {"TextBox1", "TextBox2", "TextBox3"}
            For Each key In {"5"c, ChrW(8), "a"c, "."c, "-"c, "/"c, " "c}
                Dim e As New KeyPressEventArgs(key)
                Raise(s.Box(name), "OnKeyPress", e)
                ' Only digits and backspace (ChrW(8)) pass, so a decimal point or a minus sign
                ' can't be typed.
                Assert.Equal(Not Char.IsDigit(key) And key <> ChrW(8), e.Handled)
            Next
        Next
        f.Close()
    End Sub

    <Fact>
    Public Sub ValidatingHoldsTheFocusOnABadValue()
        Dim s As New Shown()
        Dim f = s.Show()
        ' Thickness must be at least 15, and radius and pitch nonzero; a zero width passes here
        ' because CheckBox3 is off, and the same zero is refused below once it is on.
        Dim cases = {("TextBox1", "14", True), ("TextBox1", "15", False), ("TextBox2", "0", True), ("TextBox3", "0", True), ("TextBox4", "0", False)}
        For Each c In cases
            s.Box(c.Item1).Text = c.Item2
            Dim e As New CancelEventArgs()
            ' A refusal shows a modal message box, so validation runs inside Run; the four
            ' refusals leave the four messages asserted below, in order.
            s.Run(Sub() Raise(s.Box(c.Item1), "OnValidating", e))
            Assert.Equal(c.Item3, e.Cancel)
        Next
        s.Check("CheckBox3").Checked = True
        s.Box("TextBox4").Text = "0"
        Dim width As New CancelEventArgs()
        s.Run(Sub() Raise(s.Box("TextBox4"), "OnValidating", width))
        Assert.True(width.Cancel)
        Assert.Equal({"厚みは15以上を指定してください。", "数値の指定が不正です。", "数値の指定が不正です。", "数値の指定が不正です。"}, s.Boxes)
        f.Close()
    End Sub

    <Fact>
    Public Sub StandardFixesRadiusAndPitchAndLocksThem()
        Dim s As New Shown()
        Dim f = s.Show()
        s.Box("TextBox2").Text = "7"
        s.Box("TextBox3").Text = "20"
        s.Check("CheckBox1").Checked = True
        ' Checking CheckBox1 overwrites radius 7 and pitch 20 with 5 and 10 and disables both
        ' boxes; unchecking enables them again.
        Assert.Equal({"5", "10"}, {s.Box("TextBox2").Text, s.Box("TextBox3").Text})
        Assert.False(s.Box("TextBox2").Enabled Or s.Box("TextBox3").Enabled)
        s.Check("CheckBox1").Checked = False
        Assert.True(s.Box("TextBox2").Enabled And s.Box("TextBox3").Enabled)
        f.Close()
    End Sub

    <Fact>
    Public Sub LineWidthUnlocksItsBoxAndUncheckedEmptiesIt()
        Dim s As New Shown()
        Dim f = s.Show()
        s.Check("CheckBox3").Checked = True
        Assert.True(s.Box("TextBox4").Enabled)
        s.Box("TextBox4").Text = "2"
        s.Check("CheckBox3").Checked = False
        ' Unchecking the line width empties and disables TextBox4.
        Assert.Equal("", s.Box("TextBox4").Text)
        Assert.False(s.Box("TextBox4").Enabled)
        f.Close()
    End Sub

    <Fact>
    Public Sub TheSolidColourChosenShowsAndIsThereAtTheNextStart()
        Dim s As New Shown()
        Dim f = s.Show()
        f.ColorDialog1.Color = Color.Blue
        s.Run(Sub() s.Check("CheckBox2").Checked = True)
        Assert.Equal(Color.Blue.ToArgb(), f.PictureBox2.BackColor.ToArgb())
        ' The chosen colour is saved in p1_color, and a new Form1 shows it again.
        Assert.Equal(Color.Blue.ToArgb(), My.MySettings.Default.p1_color.ToArgb())
        f.Close()
        Dim again = New Shown().Show()
        Assert.Equal(Color.Blue.ToArgb(), again.PictureBox2.BackColor.ToArgb())
        ' A cancelled dialog keeps the colour.
        again.ColorDialog1.Color = Color.Green
        ' Setting Form reuses the open form, so Run answers its colour dialog with Cancel; Green
        ' was preset, yet the picture stays Blue.
        Dim cancel As New Shown() With {.Form = again, .Answer = DialogResult.Cancel}
        cancel.Run(Sub() cancel.Check("CheckBox2").Checked = True)
        Assert.Equal(Color.Blue.ToArgb(), again.PictureBox2.BackColor.ToArgb())
        again.Close()
    End Sub

    <Fact>
    Public Sub TheEntriesComeBackAtTheNextStartOnlyFromACalterexFile()
        ' A .dat file whose first line is the calterex header fills all four boxes and the four
        ' checkboxes.
        Dim s As New Shown(dat:="calterex    ver 1.0.0.0" & vbCrLf & "40" & vbCrLf & "6" & vbCrLf & "12" & vbCrLf & "3" & vbCrLf & "False" & vbCrLf & "False" & vbCrLf & "True" & vbCrLf & "True" & vbCrLf)
        Dim f = s.Show()
        Assert.Equal({"40", "6", "12", "3"}, {"TextBox1", "TextBox2", "TextBox3", "TextBox4"}.Select(Function(n) s.Box(n).Text))
        Assert.Equal({False, False, True, True}, {"CheckBox1", "CheckBox2", "CheckBox3", "CheckBox4"}.Select(Function(n) s.Check(n).Checked))
        f.Close()
        ' Without that header the entries are ignored without a message and the boxes stay empty.
        Dim other As New Shown(dat:="other" & vbCrLf & "40" & vbCrLf)
        f = other.Show()
        Assert.Empty(other.Boxes)
        Assert.Equal("", other.Box("TextBox1").Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub CancelEndsTheProgram()
        Dim s As New Shown()
        Dim f = s.Show()
        ' Button2 closes the form without writing temp.txt.
        s.Click("Button2")
        Assert.True(f.IsDisposed)
        Assert.Null(s.Output())
    End Sub

    <Theory>
    <InlineData(Nothing)>
    <InlineData("ci 0 0 100")>
    Public Sub WithoutAReadableJwcTempTheStartShowsTheErrorAndCloses(temp As String)
        ' Nothing leaves no jwc_temp.txt at all, and "ci 0 0 100" gives a file without the hq
        ' header; both give the same single error and close the form.
        Dim s As New Shown(temp)
        Dim f = s.Show()
        Assert.Equal("正常に【 jwc_temp.txt 】が読込出来ません。" & vbNewLine & vbNewLine & "このまま続けることができません。", s.Boxes.Single())
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub MissingJwCadColoursOnlyWarn()
        ' Without the Jw_cad registry key only a warning appears; the form stays open and the
        ' saved entries still load.
        Dim s As New Shown(colours:=False)
        Dim f = s.Show()
        Assert.Equal("正常にjwwのカラー情報が取得出来ません。" & vbNewLine & vbNewLine, s.Boxes.Single())
        Assert.False(f.IsDisposed)
        Assert.Equal("30", s.Box("TextBox1").Text)
        f.Close()
    End Sub
End Class
