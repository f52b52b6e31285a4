Imports Microsoft.Win32
Imports System.Text.RegularExpressions

''' <summary>
''' The tests call the reader in CL and the MakeJwwObject writers directly on the Working_Array
''' state; each Read creates a Shown, which clears strWbuff and replaces CL, and Written reads back
''' what the writers appended.
''' </summary>
Public Class PartsTest
    ''' <summary>
    ''' Before "#" come the scales, the text tables hcw, hch, hcd and hcc for types 1 to 3, the
    ''' defaults lg1, ly2, lc3 and lt1, and the type 0 text cn0; after it come group and layer names
    ''' with protection, a line, a circle, an arc, two texts, two solids, two points, and a
    ''' dimension block from msg to its text.
    ''' </summary>
    Const Temp As String = "hq
hs 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1
hcw 2 3 4
hch 2 3 4
hcd 0 0.5 1
hcc 1 2 3
lg1
ly2
lc3
lt1
cn0 5 6 1 7
#
lg2 1
lgnGroup A
ly3 1
lynLayer B
lg4
lc2
lt2
 0 0 10 0
ci 0 0 5
ci 1 2 3 0 90 1 0
ch 1 1 1 0 ""a bc
cn3
ch 2 2 1 0 ""def
lc10 255
sl 0 0 1 0 1 1
so 0 0 3 1 0.5 0 6.28 2
pn4
pt 1 1
z3
pt 2 2
msg
 0 0 10 0
ch 5 1 1 0 ""10 mm
#
"

    ''' <summary>Reads text as jwc_temp.txt with the given reader, answering any message box.</summary>
    Private Shared Function Read(text As String, Optional mode As Integer = 0, Optional old As Boolean = False) As Shown
        ' Bare LF ends become CRLF before the file is written.
        Dim s As New Shown(text.Replace(vbLf, vbCrLf))
        Dim ok As Boolean
        ' The old reader takes no mode; the call goes through Run because a failing read shows a
        ' message box.
        s.Run(Sub() ok = If(old, CL.Jwc_Temp_Get_old("jwc_temp.txt"), CL.Jwc_Temp_Get("jwc_temp.txt", mode)))
        ' A False result is kept in Boxes as "False", so a test can check the outcome and the
        ' messages together.
        If Not ok Then s.Boxes.Add("False")
        ' The last written colour, line type, point colour, layer and group restart at 0, so the
        ' expected outputs below always begin from the same state.
        udtColorNo = 0 : udtLineNo = 0 : udtDotNo = 0 : udtLayNo = 0 : udtGlayNo = 0
        Return s
    End Function

    ''' <summary>The lines written so far, numbers rounded to 9 places.</summary>
    Private Shared Function Written() As String()
        ' Numbers, including forms like 6.1E-17 left by sine and cosine, are rounded to 9 places;
        ' adding 0.0 turns a rounded -0 into 0, so it prints as "0".
        Return strWbuff.ToString().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).
            Select(Function(l) Regex.Replace(l, "-?\d+(\.\d+)?(E-?\d+)?", Function(m) CStr(Math.Round(Val(m.Value), 9) + 0.0))).ToArray()
    End Function

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub BothReadersTakeEveryKindOfElementAndTheSettings(old As Boolean)
        Assert.Empty(Read(Temp, old:=old).Boxes)
        With CL.JwcTempData
            ' The defaults come from the lines before "#" and the current values from those after
            ' it; no plain ly line follows "#", so strLay stays Nothing.
            Assert.Equal({"1", "2", "3", "1", "4", Nothing, "2", "2"}, {.SudtHeader.strDefGlay, .SudtHeader.strDefLay, .SudtHeader.strDefLineColor, .SudtHeader.strDefLineType, .SudtHeader.strGlay, .SudtHeader.strLay, .SudtHeader.strLineColor, .SudtHeader.strLineType})
            ' "lg2 1" protects group 2, "ly3 1" protects layer 3 of that group, and the lgn and
            ' lyn lines name them.
            Assert.Equal({"Group A", "Layer B"}, {.SudtHeader.strGlayName(2), .SudtHeader.strLayName(2, 3)})
            Assert.Equal({1, 1}, {.SudtHeader.intGlayProtect(2), .SudtHeader.intLayProtect(2, 3)})
            ' Elements are filled from index 1; the dimension's line and text go to SudtSunpou, so
            ' SudtSen holds one line and SudtMoji two texts.
            Assert.Equal({1, 2, 2, 2, 1, 1}, {UBound(.SudtSen), UBound(.SudtEnko), UBound(.SudtMoji), UBound(.SudtSolid), UBound(.SudtSunpou), UBound(.Sudtten) - 1})
            ' The line takes group 4, colour 2 and type 2 from lg4, lc2 and lt2, and layer 2 from
            ' the default ly2.
            Assert.Equal({4S, 2S, 2S, 2S}, {.SudtSen(1).shtGLayer, .SudtSen(1).shtLayer, .SudtSen(1).shtPenColor, .SudtSen(1).shtType})
            ' The circle without angles has flag 1; the arc from 0 to 90 has 0.
            Assert.Equal({1, 0}, {.SudtEnko(1).bytZenenFlag, .SudtEnko(2).bytZenenFlag})
            Assert.Equal(90.0, .SudtEnko(2).dblE_kaku)
            ' Type 0 takes its sizes and colour from the cn0 line, types 1 to 10 from the hc tables.
            Assert.Equal({"0", "5", "6", "1", "7", "a bc"}, {.SudtMoji(1).strType, CStr(.SudtMoji(1).dblWide), CStr(.SudtMoji(1).dblHight), CStr(.SudtMoji(1).dblKankaku), CStr(.SudtMoji(1).shtColor), .SudtMoji(1).strString})
            ' Type 3 picks the third entry of each table: width 4 from hcw, height 4 from hch,
            ' spacing 1 from hcd and colour 3 from hcc.
            Assert.Equal({"3", "4", "4", "1", "3", "def"}, {.SudtMoji(2).strType, CStr(.SudtMoji(2).dblWide), CStr(.SudtMoji(2).dblHight), CStr(.SudtMoji(2).dblKankaku), CStr(.SudtMoji(2).shtColor), .SudtMoji(2).strString})
            ' The sl line is stored as "sl3", and both solids take colour 255 from lc10 255.
            Assert.Equal({"sl3", "so"}, {.SudtSolid(1).strSolidType, .SudtSolid(2).strSolidType})
            Assert.Equal({255, 255}, {.SudtSolid(1).intPenColor, .SudtSolid(2).intPenColor})
            ' Of so's values 0 0 3 1 0.5 0 6.28 2, the fifth goes to dblX3 and the last to dblY4.
            Assert.Equal({0.5, 2.0}, {.SudtSolid(2).dblX3, .SudtSolid(2).dblY4})
            ' pn4 gives the second point colour 4, and z3 attaches only to the point after it.
            Assert.Equal({4S, 0S}, {.Sudtten(2).shtPenColor, .Sudtten(2).shtType})
            Assert.Equal({Nothing, "z3"}, {.Sudtten(1).strZukeiZokusei, .Sudtten(2).strZukeiZokusei})
            Assert.Equal(10.0, .SudtSunpou(1).SudtSen.dblX2)
            Assert.Equal({"ch", "10 mm"}, {.SudtSunpou(1).SudtMoji.strMojiZokusei, .SudtSunpou(1).SudtMoji.strString})
        End With
    End Sub

    <Fact>
    Public Sub TheReadModesDecideWhatTheFirstLineIs()
        Dim noHeader = "ci 0 0 5" & vbLf & "ci 0 0 6" & vbLf
        ' Mode 1 reads elements from the first line; mode 0 and the old reader refuse the missing
        ' header and leave no arcs.
        Assert.Empty(Read(noHeader, 1).Boxes)
        Assert.Equal(2, UBound(CL.JwcTempData.SudtEnko))
        Assert.Equal({"False"}, Read(noHeader, 0).Boxes)
        Assert.Equal(0, UBound(CL.JwcTempData.SudtEnko))
        Assert.Equal({"False"}, Read(noHeader, old:=True).Boxes)
        ' Another mode shows its message and leaves the last read as it was.
        Dim s = Read(Temp)
        Dim ok = True
        ' Mode 2 is refused with a message and False, and the two arcs from Temp stay.
        s.Run(Sub() ok = CL.Jwc_Temp_Get("jwc_temp.txt", 2))
        Assert.False(ok)
        Assert.Equal("読込みモードの指定に誤りがあります", s.Boxes.Single())
        Assert.Equal(2, UBound(CL.JwcTempData.SudtEnko))
        ' A bad number in a solid shows the error and gives False.
        Assert.Equal(2, Read("hq" & vbLf & "sl 0 x 1 0 1 1" & vbLf).Boxes.Count)
    End Sub

    <Fact>
    Public Sub ElementDataSetWritesWhatWasReadMovedAndChangesOnlyWhereTheyChange()
        Read(Temp)
        ' Every element is moved by (10, 20) with no turn, so " 0 0 10 0" becomes "10 20 20 20";
        ' lc2 and lt2 come once before the line, lc2 again only after the points set colour 4, and
        ' each solid gets its own lc10 255.
        Assert.True(MakeJwwObject.Element_Data_Set(CL, 10, 20, 0))
        Assert.Equal({"lc2", "lt2", "10 20 20 20",
                      "ci 10 20 5", "ci 11 22 3 0 90 1 0",
                      "cn0 5 6 1 7", "cc0", "ch 11 21 1 0 ""a bc", "cn3", "cc0", "ch 12 22 1 0 ""def",
                      "lc10 255", "sl 10 20 11 20 11 21", "lc10 255", "so 10 20 3 1 0.5 0 6.28 2",
                      "lc4", "pn4", "pt 11 21", "pn4", "z3", "pt 12 22",
                      "lc2", "msg", "10 20 20 20", "ch 15 21 1 0 ""10 mm", "#"}, Written())
    End Sub

    <Fact>
    Public Sub ElementDataSetTurnsAboutThePointAndAGivenTypeOrColourReplacesTheElements()
        Read("hq" & vbLf & "cn0 2 2 0 1" & vbLf & "lc2" & vbLf & "lt1" & vbLf & "#" & vbLf & " 10 0 20 0" & vbLf & "ci 10 0 5 0 90 1 30" & vbLf & "so 10 0 3 1 0.5 0 6.28 2" & vbLf & "ch 10 0 1 0 ""a" & vbLf & "msg" & vbLf & " 0 0 10 0" & vbLf & "ch 5 1 1 0 ""10" & vbLf)
        ' Each point comes out as if moved by (1, 0) and then turned 90 degrees about the origin:
        ' (10, 0) becomes (0, 11). The arc's start angle goes from 30 to 120, the text direction
        ' from (1, 0) to (0, 1), and the solid's fifth number gains π / 2, while line type 5 and
        ' colour 7 replace the read ones.
        MakeJwwObject.Element_Data_Set(CL, 0, 0, 90, 1, 0, 5, 7)
        Assert.Equal({"lt5", "lc7", "lt5", "0 11 0 21", "ci 0 11 5 0 90 1 120",
                      "cn0 2 2 0 1", "cc0", "ch 0 11 0 1 ""a",
                      "lc10 0", "so 0 11 3 1 " & CStr(Math.Round(0.5 + Math.PI / 2, 9)) & " 0 6.28 2",
                      "lc7", "msg", "0 1 0 11", "ch -1 6 0 1 ""10", "#"}, Written())
    End Sub

    <Fact>
    Public Sub MakeCircleMakeDotAndMakeLineMirrorTurnAndWriteColoursOnce()
        Read(Temp)
        ' Mode 1 mirrors across the X axis through the pivot, so (1, 2) gives (1, -2); the dot's
        ' mode 2 mirrors across the Y axis, giving (-1, 2).
        MakeJwwObject.MakeCircle(0, 0, {1.0, 2, 3, 4}, 5, intMode:=1)
        ' Here (1, 2) is turned 90 degrees to (-2, 1) and then mirrored to (-2, -1), and the start
        ' angle 30 becomes 120.
        MakeJwwObject.MakeCircle(0, 0, {1.0, 2}, 5, 0, 90, 1, 30, 1, 1, 90, 2)
        MakeJwwObject.MakeDot(0, 0, {1.0, 2}, 3, 4, intMode:=2)
        MakeJwwObject.MakeDot(0, 0, {1.0, 2}, 3, 4, 90, 0)
        ' Consecutive points are joined, so three points make two segments; pn3, lc2 and lt3 are
        ' written once because the later calls repeat them.
        MakeJwwObject.MakeLine(0, 0, {0.0, 0, 1, 0, 1, 1}, 2, 3, 0, 1)
        MakeJwwObject.MakeLine(0, 0, {1.0, 0, 2, 0}, 2, 3, 180)
        Assert.Equal({"lc1", "lt1", "ci 1 -2 5", "ci 3 -4 5", "ci -2 -1 5 0 90 1 120",
                      "pn3", "pt -1 2 1 0 4", "pt -2 1",
                      "lc2", "lt3", "0 0 1 0", "1 0 1 -1", "-1 0 -2 0"}, Written())
    End Sub

    <Fact>
    Public Sub MakeTextTakesItsLengthFromTheHeaderAndMirrorsAndTurns()
        Read(Temp)
        ' As in Moji_Wide with type 2's width 3 and spacing 0.5, "ab" measures 1.5 + 0.5 + 1.5 =
        ' 3.5 and "あa" 3 + 0.5 + 1.5 = 5; at 90 degrees the vector becomes (0, 3.5), and mode 1
        ' gives position (1, -1) with -3.5.
        MakeJwwObject.MakeText(0, 0, 1, 0, 0, "ab", 2, 0)
        MakeJwwObject.MakeText(0, 0, 1, 0, 0, "あa", 2, 0, 2)
        MakeJwwObject.MakeText(0, 0, 1, 1, 0, "ab", 2, 6, 1)
        MakeJwwObject.MakeText(0, 0, 1, 0, 90, "ab", 2, 3)
        Assert.Equal({"cc0", "cn2", "ch 1 0 3.5 0 ""ab",
                      "cc2", "cn2", "ch -1 0 5 0 ""あa",
                      "cc6", "cn2", "ch 1 -1 -3.5 0 ""ab",
                      "cc3", "cn2", "ch 0 1 0 3.5 ""ab"}, Written())
    End Sub

    <Fact>
    Public Sub LayersAndGroupsAreWrittenInLowerCaseHexOncePerChange()
        Read(Temp)
        ' Layer 10 is written as lya and group 15 as lgf; the repeat and the -1 calls write
        ' nothing.
        MakeJwwObject.WriteLay(10)
        MakeJwwObject.WriteLay(10)
        MakeJwwObject.WriteLay(-1)
        MakeJwwObject.WriteGLay(15)
        MakeJwwObject.WriteGLay(-1)
        MakeJwwObject.WriteLay(3)
        Assert.Equal({"lya", "lgf", "ly3"}, Written())
    End Sub

    <Fact>
    Public Sub WriteTempTextDataWritesTheBufferToTempTxtInTheFolder()
        Dim s = Read(Temp)
        strWbuff.Append("ci 0 0 5" & vbCrLf)
        ' The current directory is moved away, so the file can reach the folder only through
        ' strFoldName, which is cleared afterwards for later tests.
        strFoldName = s.Folder & Path.DirectorySeparatorChar
        Environment.CurrentDirectory = Path.GetTempPath()
        MakeJwwObject.Write_TempTextData()
        strFoldName = ""
        Assert.Equal("ci 0 0 5" & vbCrLf, s.Output())
    End Sub

    <Fact>
    Public Sub GetColorNeedsTheKeyAndEveryValue()
        Dim s As New Shown()
        ' A new Shown writes all eight values, so GetColor is True; deleting Color8, or a Shown
        ' without the key, makes it False.
        Assert.True(New GetJwwRegistColor().GetColor())
        Registry.CurrentUser.OpenSubKey("Software\Jw_cad\Jw_win", True).DeleteValue("Color8")
        Assert.False(New GetJwwRegistColor().GetColor())
        s = New Shown(colours:=False)
        Assert.False(New GetJwwRegistColor().GetColor())
    End Sub

    <Fact>
    Public Sub GPIsTheSignedDistanceFromTheLineAndKyoriTheDistance()
        ' GP is negative for a point left of the direction from the first point to the second,
        ' such as (1, 3) beside (0, 0) to (2, 0), and positive to the right; Kyori is the plain
        ' distance.
        Assert.Equal(-3.0, GetPerpendicular.GP(0, 0, 2, 0, 1, 3))
        Assert.Equal(3.0, GetPerpendicular.GP(0, 0, 2, 0, 1, -3))
        Assert.Equal(Math.Sqrt(2) / 2, GetPerpendicular.GP(0, 0, 1, 1, 1, 0), 12)
        Assert.Equal({5.0, 3.0, 4.0}, {kyori.Kyori(0, 0, 3, 4), kyori.Kyori(1, 1, 1, 4), kyori.Kyori(1, 1, 5, 1)})
    End Sub
End Class
