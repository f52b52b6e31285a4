' Draws a ring of scallops around a circle taken from the temp data. Each step around the circle
' writes a small arc centred just outside it, a joining arc that reaches out to the given
' thickness, and two tangent lines, all turned by an equal angle about the circle's centre.
' Form1_Load reads the temp data, the colour information and the saved settings. Button1_Click
' checks the layer group scale and the inputs, then Works appends the records to strWbuff and
' writes them, Save_Setting stores the inputs, and the form closes. Load_Setting and Save_Setting
' share calterex.dat, with one value per line in a fixed order.
Imports System.IO
Imports System.Math

Public Class Form1
    Dim JwwColor As New GetJwwRegistColor()
    ''' <summary>
    ''' InputCheck sets bytErr_no to an index into this table, and Button1_Click shows that message.
    ''' </summary>
    Dim strErr_mes(10) As String
    Dim bytErr_no As Byte
    Dim intGlayScale As Integer
    Dim strProFoldName As String
    Dim strOutPutFoldName As String
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Preset mode: fixes the scallop radius at 5 and the pitch at 10, and locks both boxes until
    ''' the box is unchecked.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            TextBox2.Text = 5
            TextBox3.Text = 10
            TextBox2.Enabled = False
            TextBox3.Enabled = False
        Else
            TextBox2.Enabled = True
            TextBox3.Enabled = True
        End If
    End Sub

    Private Sub TextBox3_Validating(ByVal sender As Object, _
    ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles TextBox3.Validating
        ' Val gives 0 for empty or non-numeric text, so a blank box is also refused and focus
        ' stays in the box.
        If Val(TextBox3.Text) <= 0 Then
            MessageBox.Show("数値の指定が不正です。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            ' Cancel the event.
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Refuses printable characters from space through "/" and anything above "9", so only digits
    ''' and control keys such as backspace reach the three boxes. A decimal point or minus sign
    ''' cannot be typed.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
    Handles TextBox3.KeyPress, TextBox2.KeyPress, TextBox1.KeyPress
        If ((e.KeyChar >= " "c) And (e.KeyChar < "0"c)) _
        Or e.KeyChar > "9"c Or e.KeyChar = "/"c Then
            Beep()
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_Validating(ByVal sender As Object, _
ByVal e As System.ComponentModel.CancelEventArgs) _
Handles TextBox2.Validating
        If Val(TextBox2.Text) <= 0 Then
            MessageBox.Show("数値の指定が不正です。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            ' Cancel the event.
            e.Cancel = True
        End If
    End Sub

    Private Sub TextBox1_Validating(ByVal sender As Object, _
      ByVal e As System.ComponentModel.CancelEventArgs) _
      Handles TextBox1.Validating
        ' Typing stops at a thickness below 15, while InputCheck only requires it to be above 0
        ' and at least twice the radius.
        If Val(TextBox1.Text) < 15 Then
            MessageBox.Show("厚みは15以上を指定してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            ' Cancel the event.
            e.Cancel = True
        End If
    End Sub
    Private Sub TextBox4_Validating(ByVal sender As Object, _
  ByVal e As System.ComponentModel.CancelEventArgs) _
  Handles TextBox4.Validating
        ' The line width matters only when CheckBox3 is on, so it is checked only then.
        If CheckBox3.Checked = True Then
            If Val(TextBox4.Text) <= 0 Then
                MessageBox.Show("数値の指定が不正です。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                ' Cancel the event.
                e.Cancel = True
            End If
        End If
    End Sub
    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked Then
            TextBox4.Enabled = True
        Else
            ' Turning width output off clears the box, and Save_Setting then stores an empty line
            ' for it.
            TextBox4.Text = ""
            TextBox4.Enabled = False
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The default layer group's hex text is converted to a number and shifted by one to index
        ' strHs. For example, "A" becomes "&HA", which is 10, and the result reads strHs(11).
        intGlayScale = Working_Array.CL.JwcTempData.SudtHeader.strHs(("&H" & Working_Array.CL.JwcTempData.SudtHeader.strDefGlay) + 1)
        If intGlayScale >= 60 Then
            If MessageBox.Show("書き込むレイヤグループの縮尺が【 1/" & intGlayScale & " 】ですが続けますか？。", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, MessageBoxOptions.DefaultDesktopOnly) = Windows.Forms.DialogResult.No Then
                ' Answering No ends the whole application without writing anything.
                Application.Exit()
                Exit Sub
            End If
        End If

        If InputCheck() = False Then
            MsgBox(strErr_mes(bytErr_no), MsgBoxStyle.Critical, Me.Text)
            ' Error 4 means the source entity cannot be used at all, so the form closes instead of
            ' letting the user retry.
            If bytErr_no = 4 Then Me.Close()
            Exit Sub
        End If

        ' Works must run before Save_Setting so that only inputs that passed InputCheck are
        ' stored.
        Call Works()

        Call Save_Setting()
        Me.Close() '終了する
    End Sub
    Private Sub Works()

        Dim x2, y2, gx1, gy1 As Double
        Dim wdaikei As Double
        Dim wir1, wx2, wy2, waku, dw1, wr As Double
        Dim wx3, wy3, wkakudo, wkakudo2 As Double
        Dim x0, y0, wkaku1, wkaku, wdaikei2 As Double
        Dim was As Double
        Dim wpitch As Double
        Dim cnt, max As Long
        Dim r0 As Double
        Dim x As Double
        Dim tx1, ty1, tx2, ty2, tx, ty As Double
        Dim wir3, gx4, tx3, ty3, wkirikaku As Double
        Dim tx4, ty4 As Double
        Dim wx4, wy4, gy4 As Double
        Dim wz As String

        ' Only the first entry of SudtEnko is used: its centre and radius set every position
        ' below.
        gx1 = Working_Array.CL.JwcTempData.SudtEnko(1).dblX1    '   点、半径取得 
        gy1 = Working_Array.CL.JwcTempData.SudtEnko(1).dblY1
        wdaikei = Working_Array.CL.JwcTempData.SudtEnko(1).dblHankei

        wpitch = Val(TextBox3.Text)
        wdaikei2 = Val(TextBox2.Text)
        r0 = Val(TextBox1.Text)
        ' The scallop centre sits on the horizontal through the circle's centre, one scallop
        ' radius beyond the circle. With radius 100 and scallop radius 5, it is 105 from the
        ' centre.
        x2 = gx1 + wdaikei2 + wdaikei
        y2 = gy1
        wir1 = 2 * wdaikei * PI
        ' One scallop per pitch of circumference, truncated. It must be at least 1 for the
        ' divisions by cnt below.
        cnt = Int(wir1 / wpitch)
        wkakudo = wir1 / cnt
        wkakudo2 = 360 / cnt
        ' This is the length left per step on the circle of radius R + r after each scallop's
        ' diameter is taken.
        waku = (2 * (wdaikei + wdaikei2) * PI - wdaikei2 * 2 * cnt) / cnt
        ' Radius of the arcs that join neighbouring scallops. Example: circle radius 100, scallop
        ' radius 5, pitch 10 and thickness 15 give cnt 62, waku about 0.641 and wr about 5.24.
        wr = (2 * PI * (wdaikei + r0) - waku * cnt) / (2 * (PI + cnt))
        ' The joining arc is centred so that its outer edge lies at R + thickness. It is then
        ' turned by half a step so it sits midway between two scallops. In the example its centre
        ' is 109.76 from the centre, turned by about 2.903 degrees.
        wx2 = gx1 + wdaikei + r0 - wr
        wy2 = gy1
        Call Rotation.MojiRotation(gx1, gy1, wx2, wy2, wkakudo2 / 2)
        '波形の形が作れるか調べるためになんとなく
        dw1 = kyori.Kyori(x2, y2, wx2, wy2)
        wkaku1 = Atan((wy2 - y2) / (wx2 - x2)) * 180 / PI
        x = wr + wdaikei2
        ' Asin needs x, the sum of the two radii, to be no greater than dw1; otherwise the angles
        ' become NaN.
        wir3 = Asin(x / dw1) * 180 / PI
        ' wkirikaku below is always wkakudo minus 180. The two tangent points therefore lie on
        ' opposite, parallel radii, which makes the line between them a tangent that crosses
        ' between the two arcs.
        wkakudo = 90 - wir3 + wkaku1
        wkaku = -wkakudo
        tx = x2 + wdaikei2 * Cos(wkakudo * PI / 180)
        ty = y2 + wdaikei2 * Sin(wkakudo * PI / 180)
        tx2 = tx
        ' Mirroring across the horizontal through the centre gives the tangent point on the other
        ' side of the scallop. That point meets the joining arc of the previous step, which sits
        ' half a step on the other side.
        ty2 = gy1 - (ty - gy1)
        wkirikaku = -90 - wir3 + wkaku1
        ' This is the angle field written after wkirikaku for each joining arc.
        was = wkakudo2 - wkirikaku
        tx3 = wx2 + wr * Cos(wkirikaku * PI / 180)
        ty3 = wy2 + wr * Sin(wkirikaku * PI / 180)
        tx4 = tx3
        ty4 = gy1 - (ty3 - gy1)
        ' The optional ring record uses the colour chosen in PictureBox2, converted to a Win32
        ' colour value. It is centred on the circle with radius R + thickness, and the circle
        ' radius follows.
        If CheckBox2.Checked = True Then
            strWbuff.Append("lc10 ")
            strWbuff.Append(CStr(ColorTranslator.ToWin32(PictureBox2.BackColor)))
            strWbuff.Append(ControlChars.NewLine)
            strWbuff.Append("so ")
            strWbuff.Append(CStr(gx1))
            strWbuff.Append(" ")
            strWbuff.Append(CStr(gy1))
            strWbuff.Append(" ")
            strWbuff.Append(CStr(wdaikei + r0))
            strWbuff.Append(" 1 0 0 6.28318530717959 ")
            strWbuff.Append(CStr(wdaikei))
            strWbuff.Append(ControlChars.NewLine)
        End If
        If CheckBox3.Checked = True Then
            strWbuff.Append("lw")
            strWbuff.Append(CStr(Val(TextBox4.Text)))
            strWbuff.Append(ControlChars.NewLine)
        End If
        ' When CheckBox4 is on, the "z1" line goes before each of the four records of every step.
        If CheckBox4.Checked Then
            wz = "z1" & vbNewLine
        Else
            wz = ""
        End If
        ' Each step writes, in order, the scallop arc, the joining arc and two lines. Every
        ' position is turned by wkakudo2 times the step number, so the cnt steps cover 360
        ' degrees.
        For max = 0 To cnt - 1
            x0 = x2
            y0 = y2
            ' Step 0 keeps the unturned positions, so its rotation call is skipped.
            If max <> 0 Then
                Call Rotation.MojiRotation(gx1, gy1, x0, y0, wkakudo2 * max)
            End If
            strWbuff.Append(wz)
            strWbuff.Append("ci ")
            strWbuff.Append(CStr(x0))
            strWbuff.Append(" ")
            strWbuff.Append(CStr(y0))
            strWbuff.Append(" ")
            strWbuff.Append(CStr(wdaikei2))
            strWbuff.Append(" ")
            strWbuff.Append(CStr(wkakudo))
            strWbuff.Append(" ")
            strWbuff.Append(CStr(wkaku))
            strWbuff.Append(" 1 ")
            strWbuff.Append(CStr(wkakudo2 * max))
            strWbuff.Append(ControlChars.NewLine)
            x0 = wx2
            y0 = wy2
            If max <> 0 Then
                Call Rotation.MojiRotation(gx1, gy1, x0, y0, wkakudo2 * max)
            End If
            strWbuff.Append(wz)
            strWbuff.Append("ci ")
            strWbuff.Append(CStr(x0))
            strWbuff.Append(" ")
            strWbuff.Append(CStr(y0))
            strWbuff.Append(" ")
            strWbuff.Append(CStr(wr))
            strWbuff.Append(" ")
            strWbuff.Append(CStr(wkirikaku))
            strWbuff.Append(" ")
            strWbuff.Append(CStr(was))
            strWbuff.Append(" 1 ")
            strWbuff.Append(CStr(wkakudo2 * max))
            strWbuff.Append(ControlChars.NewLine)
            ' The line ends are copied from the unturned tangent points on each step, so the
            ' rotation never builds up from one step to the next.
            tx1 = tx
            ty1 = ty
            Call Rotation.MojiRotation(gx1, gy1, tx1, ty1, wkakudo2 * max)
            gx4 = tx3
            gy4 = ty3
            Call Rotation.MojiRotation(gx1, gy1, gx4, gy4, wkakudo2 * max)
            wx3 = tx2
            wy3 = ty2
            Call Rotation.MojiRotation(gx1, gy1, wx3, wy3, wkakudo2 * max)
            wx4 = tx4
            wy4 = ty4
            Call Rotation.MojiRotation(gx1, gy1, wx4, wy4, wkakudo2 * max)
            strWbuff.Append(wz)
            strWbuff.Append(CStr(tx1))
            strWbuff.Append(" ")
            strWbuff.Append(CStr(ty1))
            strWbuff.Append(" ")
            strWbuff.Append(CStr(gx4))
            strWbuff.Append(" ")
            strWbuff.Append(CStr(gy4))
            strWbuff.Append(ControlChars.NewLine)
            strWbuff.Append(wz)
            strWbuff.Append(CStr(wx3))
            strWbuff.Append(" ")
            strWbuff.Append(CStr(wy3))
            strWbuff.Append(" ")
            strWbuff.Append(CStr(wx4))
            strWbuff.Append(" ")
            strWbuff.Append(CStr(wy4))
            strWbuff.Append(ControlChars.NewLine)

        Next
        ' Called once, after all cnt steps have been appended to strWbuff.
        Call MakeJwwObject.Write_TempTextData()

    End Sub

    ''' <summary>
    ''' Loads the temp data before anything else. If that fails, the form closes before the color
    ''' and settings steps run.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim myFileVersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo( _
        System.Reflection.Assembly.GetExecutingAssembly.Location)
        ' バージョン情報を設定する
        Me.Text = Me.Text + myFileVersionInfo.FileVersion

        blnCheckState = True '   動作状況
        blnCheckState = False '   動作状況

        If blnCheckState = True Then
            strFoldName = "c:\jww\test\calterex\"
            strProFoldName = "C:\Users\hp_ralvilor\Desktop\"
            strOutPutFoldName = "C:\Users\hp_ralvilor\Desktop\"
        Else
            ' strFoldName is empty here, so the temp file and calterex.dat are looked up as
            ' relative paths.
            strFoldName = ""

            strOutPutFoldName = ""
        End If

        If Working_Array.CL.Jwc_Temp_Get(strFoldName & strFileName, 0) = False Then
            MsgBox("正常に【 " & "jwc_temp.txt " & "】が読込出来ません。" & vbNewLine & vbNewLine & "このまま続けることができません。", MsgBoxStyle.Critical, Me.Text)
            Me.Close()
            Exit Sub
        End If
        ' A colour failure only warns, and loading continues.
        If JwwColor.GetColor = False Then '   JWWの色情報を取得する
            MsgBox("正常にjwwのカラー情報が取得出来ません。" & vbNewLine & vbNewLine, MsgBoxStyle.Critical, Me.Text)
        End If
        i = Working_Array.CL.JwcTempData.SudtHeader.strHs(("&H" & Working_Array.CL.JwcTempData.SudtHeader.strDefGlay) + 1)
        Call Load_Setting()

    End Sub
    ''' <summary>
    ''' Restores the inputs in the order Save_Setting writes them: title, TextBox1 to TextBox4, then
    ''' CheckBox1 to CheckBox4. A short file raises EndOfStreamException, which is shown as a
    ''' message.
    ''' </summary>
    Private Sub Load_Setting()
        Dim intFileNum As Short
        Dim buff As String
        Try
            intFileNum = FreeFile()
            FileOpen(intFileNum, strProFoldName & "calterex.dat", OpenMode.Input, OpenAccess.Read)
            buff = LineInput(intFileNum)
            ' The first line must contain "calterex", matched case-sensitively; otherwise nothing
            ' is restored. Finally still closes the file.
            If InStr(buff, "calterex", CompareMethod.Binary) = 0 Then   '誤ったファイル
                Exit Sub
            End If

            buff = LineInput(intFileNum)
            TextBox1.Text = buff

            buff = LineInput(intFileNum)
            TextBox2.Text = buff

            buff = LineInput(intFileNum)
            TextBox3.Text = buff

            buff = LineInput(intFileNum)
            TextBox4.Text = buff
            buff = LineInput(intFileNum)
            ' Setting Checked raises the CheckedChanged handlers. A saved CheckBox1 overwrites the
            ' radius and pitch just read, a saved CheckBox2 opens the colour dialog during
            ' loading, and an unchecked CheckBox3 clears TextBox4.
            CheckBox1.Checked = buff
            buff = LineInput(intFileNum)
            CheckBox2.Checked = buff
            buff = LineInput(intFileNum)
            CheckBox3.Checked = buff
            buff = LineInput(intFileNum)
            CheckBox4.Checked = buff
        Catch errobj As FileNotFoundException
            MessageBox.Show(errobj.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        Catch errobj As EndOfStreamException
            MessageBox.Show(errobj.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        Catch errobj As DirectoryNotFoundException
            MessageBox.Show(errobj.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        Catch errobj As DriveNotFoundException
            MessageBox.Show(errobj.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        Catch errobj As Exception
            MessageBox.Show(errobj.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        Finally
            FileClose(intFileNum)
        End Try
    End Sub
    ''' <summary>
    ''' Output mode replaces the whole file. The Booleans are written as True or False, which
    ''' Load_Setting converts back when it assigns them to Checked.
    ''' </summary>
    Private Sub Save_Setting()
        Dim intFileNum As Short
        Try
            intFileNum = FreeFile()
            FileOpen(intFileNum, strProFoldName & "calterex.dat", OpenMode.Output, OpenAccess.Write)
            PrintLine(intFileNum, Me.Text)
            PrintLine(intFileNum, TextBox1.Text)
            PrintLine(intFileNum, TextBox2.Text)
            PrintLine(intFileNum, TextBox3.Text)
            PrintLine(intFileNum, TextBox4.Text)
            PrintLine(intFileNum, CheckBox1.Checked)
            PrintLine(intFileNum, CheckBox2.Checked)
            PrintLine(intFileNum, CheckBox3.Checked)
            PrintLine(intFileNum, CheckBox4.Checked)
        Catch errobj As FileNotFoundException
            MessageBox.Show(errobj.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        Catch errobj As Exception
            MessageBox.Show(errobj.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        Finally
            FileClose(intFileNum)
        End Try
    End Sub
    ''' <summary>
    ''' The checks run in a fixed order and the first failure wins, so bytErr_no names only that one
    ''' failure.
    ''' </summary>
    Private Function InputCheck() As Boolean
        strErr_mes(0) = "線巾の指定が不正です。"
        strErr_mes(1) = "円弧のピッチの指定が不正です。"
        strErr_mes(2) = "半径の指定が不正です。"
        strErr_mes(3) = "半径は、厚さの１／２以下です。"
        strErr_mes(4) = "円弧、楕円弧です。"
        strErr_mes(5) = "半径より小さな弧長は指定できません。"
        strErr_mes(6) = "厚さの指定が不正です。"

        ' The entry must carry flag 1. Any other value gives error 4, which closes the form.
        If Working_Array.CL.JwcTempData.SudtEnko(1).bytZenenFlag <> 1 Then
            bytErr_no = 4
            Return (False)
        End If

        If Val(TextBox1.Text) <= 0 Then
            TextBox1.Focus()
            bytErr_no = 6
            Return (False)
        End If

        If CheckBox3.Checked = True Then
            If Val(TextBox4.Text) <= 0 Then
                TextBox4.Focus()
                bytErr_no = 0
                Return (False)

            End If
        End If
        If Val(TextBox2.Text) = 0 Then
            TextBox2.Focus()
            bytErr_no = 2
            Return (False)
        End If
        If Val(TextBox3.Text) = 0 Then
            TextBox2.Focus()
            bytErr_no = 1
            Return (False)
        End If

        ' Thickness must be at least twice the scallop radius. For example, thickness 15 and
        ' radius 8 fail, since 15 is less than 16.
        If Val(TextBox1.Text) < (Val(TextBox2.Text) * 2) Then
            TextBox2.Focus()
            bytErr_no = 3
            Return (False)
        End If

        ' Pitch below the scallop radius fails. For example, pitch 4 with radius 5 gives error 5.
        If Val(TextBox3.Text) < (Val(TextBox2.Text)) Then
            TextBox2.Focus()
            bytErr_no = 5
            Return (False)
        End If
        Return (True)

    End Function

    ''' <summary>
    ''' Mono validates every box when the window closes, so a close from Load or after an error
    ''' would be held by a box that was never left. Each box is validated as it is left instead.
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        Return True
    End Function

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            ' The dialog opens only when the box is turned on, and the colour is kept only on OK.
            ' Cancelling keeps the previous colour.
            If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                PictureBox2.BackColor = ColorDialog1.Color  '   選択された色を設定します。
            End If
        End If
        ColorDialog1.Dispose()  '   後片づけする
    End Sub
End Class
