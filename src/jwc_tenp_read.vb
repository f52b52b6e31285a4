' Parses a line-oriented drawing text file into JwcTempData, which holds a header of settings plus
' growable arrays of points, lines, arcs, texts, solids and dimension records. Jwc_Temp_Get, and
' the alternative Jwc_Temp_Get_old, reset that data and read the file one line at a time. They
' route each line by its length and leading characters, either updating header attributes or
' calling Get_Sen, Get_Circle, Get_Text, Get_Solid, Get_Point or Get_Sunpou; Get_Glay is called
' only by Jwc_Temp_Get_old. The entity routines stamp each record with the attributes held in the
' header at that moment, preferring the value set after the '#' line and falling back to the one
' set before it. Because that header state is shared and changes as lines go by, an attribute line
' affects only the entity lines that follow it.
Option Explicit On

Public Class jwc_tenp_read

#Region "変数"

    ''' <summary>
    ''' The only result of a read: Jwc_Temp_Get fills it and callers read it afterward. Each call
    ''' reallocates its arrays first, so records from an earlier file are discarded. On a False
    ''' return it may still hold the records parsed before the failure.
    ''' </summary>
    Public JwcTempData As JwcData

#End Region

#Region "構造体"

    ''' <summary>
    ''' A Structure, so assigning JwcTempData elsewhere copies the fields, but the arrays inside are
    ''' reference types and the copy still shares their elements.
    ''' </summary>
    Public Structure JwcData

#Region "変数"

        Public SudtHeader As Header

        Public Sudtten() As P_Ten
        Public SudtSen() As P_Sen
        Public SudtEnko() As P_Enko
        Public SudtMoji() As P_Moji
        Public SudtSolid() As P_Solid
        Public SudtSunpou() As P_Sunpou

#End Region

#Region "プロシージャ"

        ''' <summary>
        ''' ReDim to upper bound 0 leaves one empty element in each array. The appending Get_
        ''' routines use ReDim Preserve to UBound + 1, so the first parsed record lands at index 1
        ''' and index 0 stays a blank placeholder; code reading these arrays starts at 1 to see only
        ''' parsed records.
        ''' </summary>
        Public Sub Initialize_Array()
            ReDim Sudtten(0)
            ReDim SudtSen(0)
            ReDim SudtEnko(0)
            ReDim SudtMoji(0)
            ReDim SudtSolid(0)
            ReDim SudtSunpou(0)
        End Sub

#End Region

    End Structure

    ''' <summary>
    ''' Parser state shared by the Get_ routines. Most attributes come in pairs: lines before the
    ''' '#' line write the Def field and lines after it write the plain field. The readers use the
    ''' plain field unless it is an empty string, and in that case they fall back to the Def field.
    ''' </summary>
    Public Structure Header

#Region "変数"

        Public strZikuKaku As String
        Public strHani() As String
        ''' <summary>
        ''' Three rows by a growing number of columns, with one column added per hp line holding its
        ''' first three tokens. Initialize creates column 0 empty, so the first hp line fills column
        ''' 1.
        ''' </summary>
        Public strHp(,) As String
        Public strZumenSize As String
        Public strHs() As String
        ''' <summary>
        ''' strHcw, strHch and strHcd come from String.Split on single spaces, which keeps an empty
        ''' token for every extra space. Text type n reads index n from each, so the values line up
        ''' with the type numbers only while they are separated by single spaces.
        ''' </summary>
        Public strHcw() As String
        Public strHch() As String
        Public strHcd() As String
        Public strHp1() As String
        Public strHcc() As String
        ''' <summary>
        ''' Tokens of the latest cn0 line, with the tag at index 0 and values at 1 to 4. Initialize
        ''' leaves it alone, and only a cn0 line assigns it. The fallback branch of Get_Text and
        ''' Get_Sunpou indexes it.
        ''' </summary>
        Public cn0() As String
        Public strJwc_Temp_FileName As String
        Public strDefFontName As String
        Public strFontName As String

        Public strDefMojiType As String
        Public strMojiType As String
        Public strDefGlay As String
        Public strGlay As String
        Public strDefLay As String
        Public strLay As String
        Public strDefLineColor As String
        Public strLineColor As String
        Public strDefLineType As String
        Public strLineType As String

        Public strDefLineWide As String
        Public strLineWide As String
        Public strMojiKiten As String
        Public strDefMojiKiten As String
        ''' <summary>
        ''' Has no Def partner: the most recent lc line containing a space, whether before or after
        ''' '#', sets the colour of each solid read after it.
        ''' </summary>
        Public strSolidColor As String

        Public strZukeiType As String
        ''' <summary>
        ''' Indexed 0 to 15 by one hexadecimal digit taken from the line, matching the bounds set in
        ''' Initialize. intGlayProtect shares the group index, and the two-dimensional layer arrays
        ''' add a layer digit.
        ''' </summary>
        Public strGlayName() As String
        Public strLayName(,) As String
        Public intGlayProtect() As Integer
        Public intLayProtect(,) As Integer
        ''' <summary>
        ''' Counts pl lines. Every entity record copies it into intKyokusen through CInt, so on a
        ''' fresh instance the records that follow a file's third pl line carry 3.
        ''' </summary>
        Public intKyokusenNo As Long
        Public strDotColor As String
        ''' <summary>
        ''' Current group and layer targets for Get_Glay. They are kept in the header rather than in
        ''' locals so that a name line can refer to the number set by an earlier line.
        ''' </summary>
        Public intTarGetGlay As Integer
        Public intTarGetLay As Integer

#End Region

#Region "プロシージャ"

        ''' <summary>
        ''' Reallocates only the arrays: strHp to one empty column, and the name and protection
        ''' tables to 16 entries, one per hexadecimal digit. Scalar fields such as the attribute
        ''' strings, strZukeiType, cn0 and intKyokusenNo keep whatever a previous read left in them.
        ''' </summary>
        Public Sub Initialize()
            ReDim strHp(2, 0)

            ReDim strGlayName(15)
            ReDim strLayName(15, 15)

            ReDim intGlayProtect(15)
            ReDim intLayProtect(15, 15)
        End Sub

#End Region

    End Structure

    ''' <summary>
    ''' Filled by Get_Point. A pt line gives the position, and a longer line also gives the scale,
    ''' angle and type fields.
    ''' </summary>
    Public Structure P_Ten

#Region "変数"

        Public shtGLayer As Short
        Public shtLayer As Short
        Public shtPenColor As Short
        Public shtType As Short ' 0:普通, 99:中線
        Public dblX1 As Double
        Public dblY1 As Double
        Public dblKaitenKaku As Double
        Public dblBairitsu As Double
        Public intLw As Integer
        Public strZukeiZokusei As String
        Public intKyokusen As Integer

#End Region

    End Structure

    Public Structure P_Sen

#Region "変数"

        Public shtGLayer As Short
        Public shtLayer As Short
        Public shtType As Short
        Public shtPenColor As Short
        Public dblX1 As Double
        Public dblY1 As Double
        Public dblX2 As Double
        Public dblY2 As Double
        Public intLw As Integer
        Public strZukeiZokusei As String
        Public intKyokusen As Integer

#End Region

    End Structure

    ''' <summary>
    ''' Filled by Get_Circle. bytZenenFlag is 1 when the line carried only a centre and a radius,
    ''' and the four fields after dblHankei then stay zero.
    ''' </summary>
    Public Structure P_Enko

#Region "変数"

        Public shtGLayer As Short
        Public shtLayer As Short
        Public shtType As Short
        Public shtPenColor As Short
        Public dblX1 As Double
        Public dblY1 As Double
        Public dblHankei As Double
        Public dblS_kaku As Double
        Public dblE_kaku As Double
        Public dblHenpei As Double
        Public dblKatamuki As Double
        Public intLw As Integer
        Public strZukeiZokusei As String
        Public intKyokusen As Integer
        Public bytZenenFlag As Byte

#End Region

    End Structure

    ''' <summary>
    ''' Filled by Get_Text and by the text half of Get_Sunpou. dbl_LX and dbl_LY come from the third
    ''' and fourth fields after the tag.
    ''' </summary>
    Public Structure P_Moji

#Region "変数"

        Public shtGLayer As Short
        Public shtLayer As Short
        Public strFont As String
        Public strType As String
        Public dblWide As Double
        Public dblHight As Double
        Public dblKankaku As Double
        Public shtColor As Short
        Public dblX1 As Double
        Public dblY1 As Double
        Public dbl_LX As Double
        Public dbl_LY As Double
        Public strString As String
        Public strZukeiZokusei As String
        Public strMojiZokusei As String
        Public intKiten As Integer
        Public intKyokusen As Integer

#End Region

    End Structure

    ''' <summary>
    ''' Filled by Get_Solid. The third and fourth corners are read only for the forms that carry
    ''' them, and strSolidType records which form was seen.
    ''' </summary>
    Public Structure P_Solid

#Region "変数"

        Public shtGLayer As Short
        Public shtLayer As Short
        Public dblX1 As Double
        Public dblY1 As Double
        Public dblX2 As Double
        Public dblY2 As Double
        Public dblX3 As Double
        Public dblY3 As Double
        Public dblX4 As Double
        Public dblY4 As Double
        Public intPenColor As Integer
        Public strZukeiZokusei As String
        Public strMojiZoukusei As String
        Public intKyokusen As Integer
        Public strSolidType As String

#End Region

    End Structure

    ''' <summary>
    ''' One dimension. Get_Sunpou's L case appends a record and fills SudtSen, and its T case fills
    ''' SudtMoji of the last record, so each dimension text belongs to the line read before it.
    ''' </summary>
    Public Structure P_Sunpou

#Region "変数"

        Public SudtSen As P_Sen
        Public SudtMoji As P_Moji

#End Region

    End Structure

#End Region

#Region "プロシージャ"

    ''' <summary>
    ''' Returns True after the whole file has been parsed into JwcTempData. intReadMode 0 requires
    ''' the first line to be exactly 'hq'. Mode 1 skips that check and parses the first line like
    ''' any other.
    ''' </summary>
    Public Function Jwc_Temp_Get(ByVal strFileName As String, Optional ByVal intReadMode As Integer = 0) As Boolean

#Region "変数"

        ' Starts False on every call and becomes True at the first '#' line. It decides whether an
        ' attribute line writes the Def field or the plain one, so every attribute line before '#'
        ' becomes a default.
        Dim HeaderFlag As Boolean
        Dim ZumenFlag As Boolean
        ' True from an ms line until the next '#' line. While it is set, text-tag lines and
        ' space-led lines become dimension records instead of ordinary texts and lines.
        Dim SunpouFlag As Boolean
        Dim FileNo As Integer
        Dim strBuff As String
        Dim strBuffTemp() As String
        Dim ioex As System.IO.FileNotFoundException
        Dim ex As Exception
        ' Keep the group and layer numbers from the most recent numbered lg or ly line across loop
        ' passes. lgn and lyn lines carry only a name and use these numbers to find their slot;
        ' both start at 0.
        Dim intGlayNo As Integer
        Dim intLayNo As Integer

#End Region

#Region "読込みモードチェック"

        ' Checked before the reset, so an invalid mode shows an error box, returns False and
        ' leaves the previous data untouched.
        Select Case intReadMode
            Case 0, 1
            Case Else
                MsgBox("読込みモードの指定に誤りがあります", MsgBoxStyle.Critical)
                Return False
        End Select

#End Region

#Region "データ領域を再初期化"

        ' The reset runs before the file is opened, so a missing file or a failed header check
        ' still leaves the arrays emptied.
        JwcTempData.SudtHeader.Initialize()

        JwcTempData.Initialize_Array()

#End Region

#Region "テンプ読込み"

        ' FreeFile picks an unused file number for the FileOpen, LineInput and EOF calls below.
        FileNo = FreeFile()
        Try
            '読込みモードが通常の場合
            FileOpen(FileNo, strFileName, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)

            If intReadMode = 0 Then
                If LineInput(FileNo) = "hq" Then
                Else
                    ' This return is outside the Catch blocks, so the file has to be closed
                    ' explicitly here.
                    FileClose(FileNo)
                    Return False
                End If
            End If

            ' Each pass reads one whole line, and the header state that a line changes applies to
            ' every entity line read after it.
            Do While Not EOF(FileNo)
                strBuff = LineInput(FileNo)

                ' Lines are sorted by length first. Empty lines are ignored, a one-character line
                ' matters only if it is '#', a two-character line can only be pl or z1 to z5, and
                ' every longer line goes through the tag checks.
                Select Case Len(strBuff)
                    Case 0 '空白データはスキップ
                        '何もしない
                    Case 1 'ヘッダ終了行
                        Select Case strBuff
                            ' Switches attribute lines from the default fields to the current
                            ' ones, and also ends any dimension section begun by ms.
                            Case "#"
                                HeaderFlag = True
                                ZumenFlag = False
                                SunpouFlag = False
                        End Select
                    Case 2
                        Select Case strBuff.Substring(0, 2)
                            ' Each pl line bumps the counter stamped on every later record, so
                            ' records can be grouped by the pl line they follow.
                            Case "pl"
                                'カウントアップ
                                ZumenFlag = True
                                JwcTempData.SudtHeader.intKyokusenNo += 1
                            ' Stored as the two-character tag and copied into strZukeiZokusei of
                            ' each record read after it, until another z line replaces it.
                            Case "z1", "z2", "z3", "z4", "z5"
                                JwcTempData.SudtHeader.strZukeiType = strBuff.Substring(0, 2)
                        End Select
                    ' Length is at least three here, so the Substring(0, 3) calls below cannot run
                    ' past the end. The three Select blocks that follow are independent, and each
                    ' line is tested against all of them.
                    Case Else 'それ以外
                        Select Case strBuff.Substring(0, 2)
                            Case "lg" 'グレー省略対応
                                ' A name line, even one whose name holds spaces, or a single token
                                ' names or selects a group. Any other line with a space sets
                                ' protection for a numbered group.
                                strBuffTemp = Split(strBuff, " ")
                                Select Case If(VBStrings.Left(strBuff, 3) = "lgn", 0, UBound(strBuffTemp))
                                    Case 0
                                        If VBStrings.Left(strBuff, 3) = "lgn" Then '名称コード
                                            ' Names the group of the most recent numbered lg line,
                                            ' not the group chosen by a single-token line such as
                                            ' 'lg5', because only the numbered form updates
                                            ' intGlayNo. Mid from 4 keeps everything after 'lgn'.
                                            JwcTempData.SudtHeader.strGlayName(intGlayNo) = VBStrings.Mid(strBuff, 4)
                                        ElseIf HeaderFlag = True Then
                                            ' Right 1 keeps the last character, a hexadecimal
                                            ' digit that the Get_ routines later turn into a
                                            ' number; for example, 'lgA' stores 'A', which is read
                                            ' as group 10.
                                            JwcTempData.SudtHeader.strGlay = VBStrings.Right(strBuff, 1)
                                        Else
                                            JwcTempData.SudtHeader.strDefGlay = VBStrings.Right(strBuff, 1)
                                        End If
                                    Case Else
                                        ' The third character is read as hexadecimal. For example,
                                        ' 'lgB 2' gives intGlayNo 11 and sets intGlayProtect(11)
                                        ' to 2. The number stays in intGlayNo for the lgn and ly
                                        ' lines that follow.
                                        intGlayNo = CInt(Val("&h" & VBStrings.Mid(strBuff, 3, 1)))
                                        strBuffTemp = Split(strBuff, " ")
                                        JwcTempData.SudtHeader.intGlayProtect(intGlayNo) = CInt(strBuffTemp(1))
                                End Select

                            Case "ly" 'レイヤー省略対応
                                strBuffTemp = Split(strBuff, " ")
                                Select Case If(VBStrings.Left(strBuff, 3) = "lyn", 0, UBound(strBuffTemp))
                                    Case 0
                                        If VBStrings.Left(strBuff, 3) = "lyn" Then
                                            ' Uses both remembered numbers. For example, after
                                            ' 'lg3 0' and 'ly7 1', an lyn line names strLayName(3,
                                            ' 7).
                                            JwcTempData.SudtHeader.strLayName(intGlayNo, intLayNo) = VBStrings.Mid(strBuff, 4)
                                        ElseIf HeaderFlag = True Then
                                            ' As with groups, only the last character is kept as
                                            ' the layer digit.
                                            JwcTempData.SudtHeader.strLay = VBStrings.Right(strBuff, 1)
                                        Else
                                            JwcTempData.SudtHeader.strDefLay = VBStrings.Right(strBuff, 1)
                                        End If
                                    Case Else
                                        ' The layer digit is hexadecimal too, and the protection
                                        ' value goes into the row of the group last set by a
                                        ' numbered lg line.
                                        intLayNo = CInt(Val("&h" & VBStrings.Mid(strBuff, 3, 1)))
                                        strBuffTemp = Split(strBuff, " ")
                                        JwcTempData.SudtHeader.intLayProtect(intGlayNo, intLayNo) = CInt(strBuffTemp(1))
                                End Select

                            Case "lc" '線色
                                strBuffTemp = Split(strBuff, " ")
                                ' A single-token lc line is a line colour. One with a space sets
                                ' the solid colour instead, whatever the value of HeaderFlag.
                                Select Case UBound(strBuffTemp)
                                    Case 0
                                        If HeaderFlag = True Then
                                            JwcTempData.SudtHeader.strLineColor = VBStrings.Mid(strBuff, 3)
                                        Else
                                            JwcTempData.SudtHeader.strDefLineColor = VBStrings.Mid(strBuff, 3)
                                        End If
                                    Case Else
                                        ' Mid from 6 drops the first five characters, and
                                        ' Get_Solid converts what remains with Val when it builds
                                        ' each solid.
                                        JwcTempData.SudtHeader.strSolidColor = VBStrings.Mid(strBuff, 6)
                                End Select
                            Case "lt" '線種
                                ' Mid from 3 keeps everything after the two-letter tag. Get_Sen,
                                ' Get_Circle and Get_Sunpou convert it with Val.
                                If HeaderFlag = True Then
                                    JwcTempData.SudtHeader.strLineType = VBStrings.Mid(strBuff, 3)
                                Else
                                    JwcTempData.SudtHeader.strDefLineType = VBStrings.Mid(strBuff, 3)
                                End If
                            Case "lw" '線幅
                                ' Line width follows the same pair rule and is used by lines,
                                ' arcs, points and dimension lines.
                                If HeaderFlag = True Then
                                    JwcTempData.SudtHeader.strLineWide = VBStrings.Mid(strBuff, 3)
                                Else
                                    JwcTempData.SudtHeader.strDefLineWide = VBStrings.Mid(strBuff, 3)
                                End If
                            Case "cn" '文字タイプ
                                ' The third character selects the kind: '0' defines a custom text
                                ' size, a double quote introduces a font name, and anything else
                                ' is taken as a numbered text type.
                                Select Case strBuff.Substring(0, 3)
                                    Case "cn0"
                                        If HeaderFlag = True Then
                                            ' Mid from 3 keeps everything after "cn". For example,
                                            ' "cn0 2 3 1 2" gives "0 2 3 1 2". Get_Text takes
                                            ' width, height, spacing and colour from cn0.
                                            JwcTempData.SudtHeader.strMojiType = VBStrings.Mid(strBuff, 3)
                                        Else
                                            JwcTempData.SudtHeader.strDefMojiType = VBStrings.Mid(strBuff, 3)
                                        End If
                                        ' Replaces the custom definition outright. The token array
                                        ' keeps 'cn0' at index 0, so the width is at index 1.
                                        JwcTempData.SudtHeader.cn0 = strBuff.Split(" "c)
                                    Case "cn"""
                                        If HeaderFlag = True Then
                                            ' Mid from 4 drops the tag and the opening quote and
                                            ' keeps the rest of the line as the font name.
                                            JwcTempData.SudtHeader.strFontName = VBStrings.Mid(strBuff, 4)
                                        Else
                                            JwcTempData.SudtHeader.strDefFontName = VBStrings.Mid(strBuff, 4)
                                        End If
                                    Case Else
                                        If HeaderFlag = True Then
                                            ' For 'cn5' this stores '5', which Get_Text matches
                                            ' against '1' to '10' to read entry 5 of the hcw, hch,
                                            ' hcd and hcc lists. A value outside that set falls
                                            ' back to the cn0 definition.
                                            JwcTempData.SudtHeader.strMojiType = VBStrings.Mid(strBuff, 3)
                                        Else
                                            JwcTempData.SudtHeader.strDefMojiType = VBStrings.Mid(strBuff, 3)
                                        End If

                                End Select

                            Case "cc" '文字起点
                                If HeaderFlag = True Then
                                    ' Only the last character is kept, and it is later read with
                                    ' Val as the text anchor number.
                                    JwcTempData.SudtHeader.strMojiKiten = VBStrings.Right(strBuff, 1)
                                Else
                                    JwcTempData.SudtHeader.strDefMojiKiten = VBStrings.Right(strBuff, 1)
                                End If

                            Case "ms"
                                ' Stays set until the next '#' line, so every text-tag line and
                                ' space-led line in between becomes part of a dimension record.
                                SunpouFlag = True

                            Case "pn" '点の色
                                ' Not split by HeaderFlag: one value serves every point read after
                                ' it, and Get_Point converts it with CShort rather than Val.
                                JwcTempData.SudtHeader.strDotColor = VBStrings.Mid(strBuff, 3)

                        End Select

                        'ブリーフケースヘッダー
                        Select Case strBuff.Substring(0, 3)
                            Case "hzs"
                                ' Mid from 5 drops the three-letter tag and the character after
                                ' it.
                                JwcTempData.SudtHeader.strZumenSize = VBStrings.Mid(strBuff, 5)
                            Case "hcw"
                                ' Split on single spaces keeps 'hcw' at index 0, so the value for
                                ' text type n is token n.
                                JwcTempData.SudtHeader.strHcw = strBuff.Split(" "c)
                            Case "hch"
                                JwcTempData.SudtHeader.strHch = strBuff.Split(" "c)
                            Case "hcd"
                                JwcTempData.SudtHeader.strHcd = strBuff.Split(" "c)
                            Case "hcc"
                                ' Split2.SplitOnRuns is used here instead of String.Split, but the
                                ' result is indexed the same way, by text type number.
                                JwcTempData.SudtHeader.strHcc = Split2.SplitOnRuns(strBuff, " ")
                            Case "fil"
                                ' Mid from 6 drops the first five characters and keeps the rest as
                                ' a file name.
                                JwcTempData.SudtHeader.strJwc_Temp_FileName = VBStrings.Mid(strBuff, 6)
                        End Select


                        'ブリーフケース図面/公通構成
                        Select Case VBStrings.Left(strBuff, 2)
                            Case "hp"
                                ' strHp1 keeps only the tokens of the latest hp line. Its first
                                ' three tokens are then copied into a new column of strHp.
                                JwcTempData.SudtHeader.strHp1 = Split2.SplitOnRuns(strBuff, " ")
                                ' ReDim Preserve can change only the last dimension, which is why
                                ' the column index grows and the row count stays at three.
                                ReDim Preserve JwcTempData.SudtHeader.strHp(2, UBound(JwcTempData.SudtHeader.strHp, 2) + 1)
                                JwcTempData.SudtHeader.strHp(0, UBound(JwcTempData.SudtHeader.strHp, 2)) = JwcTempData.SudtHeader.strHp1(0)
                                JwcTempData.SudtHeader.strHp(1, UBound(JwcTempData.SudtHeader.strHp, 2)) = JwcTempData.SudtHeader.strHp1(1)
                                JwcTempData.SudtHeader.strHp(2, UBound(JwcTempData.SudtHeader.strHp, 2)) = JwcTempData.SudtHeader.strHp1(2)
                            Case "hn"
                                ' hn and hs keep their full token arrays, tag included. hk keeps
                                ' the text after its first three characters.
                                JwcTempData.SudtHeader.strHani = strBuff.Split(" "c)
                            Case "hk"
                                JwcTempData.SudtHeader.strZikuKaku = VBStrings.Mid(strBuff, 4)
                            Case "hs"
                                JwcTempData.SudtHeader.strHs = strBuff.Split(" "c)

                            '文章関係
                            Case "ch", "cv", "cs", "cr", "co", "cp", "ct", "ck", "cz", "c2"
                                ' The same text tags serve dimensions: inside an ms section the
                                ' text is attached to the last dimension line instead of becoming
                                ' a standalone text. cn and cc lines are handled above as
                                ' attributes and are not in this list.
                                If SunpouFlag = True Then
                                    Get_Sunpou(strBuff, "T")
                                Else
                                    Get_Text(strBuff)
                                End If

                            '図形関係
                            Case "ci"
                                ' Each circle, solid and point line appends one record, stamped
                                ' with the attributes in force at this point of the file.
                                Get_Circle(strBuff)
                            Case "sl"
                                Get_Solid(strBuff)
                            Case "sc"
                                Get_Solid(strBuff)
                            Case "se"
                                Get_Solid(strBuff)
                            Case "so"
                                Get_Solid(strBuff)
                            Case "sg"
                                Get_Solid(strBuff)
                            ' BL lines are matched here and produce no record.
                            Case "BL"

                            Case "pt"
                                Get_Point(strBuff)
                        End Select
                        Select Case VBStrings.Left(strBuff, 1)
                            ' A line that begins with a space carries bare coordinates with no
                            ' tag. It becomes a dimension line inside an ms section and a plain
                            ' line otherwise.
                            Case " "
                                If SunpouFlag = True Then
                                    Get_Sunpou(strBuff, "L")
                                Else
                                    Get_Sen(strBuff)
                                End If
                        End Select
                End Select

            Loop
            ' Reached only when every line has been parsed. An exception from a Get_ routine, such
            ' as a failed CDbl in Get_Solid, jumps to the Catch blocks instead.
            FileClose(FileNo)

        Catch ioex

            ' A missing file is reported only through the False return, with no message. This
            ' Catch has to stay ahead of the general one, which would otherwise take this
            ' exception too.
            FileClose(FileNo)

            Return False

        Catch ex

            FileClose(FileNo)
            ' Other failures show the exception message and return False. Records appended before
            ' the failure remain in JwcTempData.
            MessageBox.Show(ex.Message)
            Return False

        End Try

#End Region

#Region "正常終了"

        Return True

#End Region

    End Function

    ''' <summary>
    ''' Reads the same format with a different split. Three-character attribute lines are handled by
    ''' length, longer lg and ly lines go to Get_Glay, and the first line must always be 'hq'. Its
    ''' Finally block closes the file on every exit.
    ''' </summary>
    Public Function Jwc_Temp_Get_old(ByVal strFileName As String) As Boolean

#Region "変数"

        Dim HeaderFlag As Boolean
        Dim ZumenFlag As Boolean
        Dim SunpouFlag As Boolean
        Dim FileNo As Integer
        Dim strBuff As String
        Dim strBuffTemp() As String
        Dim ioex As System.IO.FileNotFoundException
        Dim ex As Exception
        Dim strTempGlay As String
        Dim strTempLay As String
        Dim intGlayNo As Integer
        Dim intLayNo As Integer

#End Region

#Region "データ領域を再初期化"

        JwcTempData.SudtHeader.Initialize()

        JwcTempData.Initialize_Array()

#End Region

#Region "テンプ読込み"

        FileNo = FreeFile()
        Try

            FileOpen(FileNo, strFileName, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)

            ' Returning inside the Try still runs the Finally block, which closes the file.
            If LineInput(FileNo) = "hq" Then
            Else : Return False
            End If

            Do While Not EOF(FileNo)
                strBuff = LineInput(FileNo)

                Select Case Len(strBuff)
                    Case 0 '空白データはスキップ
                        '何もしない
                    Case 1 'ヘッダ終了行
                        Select Case strBuff
                            Case "#"
                                HeaderFlag = True
                                ZumenFlag = False
                                SunpouFlag = False
                        End Select
                    Case 2
                        Select Case strBuff.Substring(0, 2)
                            Case "pl"
                                'カウントアップ
                                ZumenFlag = True
                                JwcTempData.SudtHeader.intKyokusenNo += 1
                            Case "z1", "z2", "z3", "z4", "z5"
                                JwcTempData.SudtHeader.strZukeiType = strBuff.Substring(0, 2)
                        End Select
                    ' Exactly three characters means the tag plus one value, so Right 1 and Mid 3
                    ' both yield that single character.
                    Case 3 '３バイト
                        Select Case strBuff.Substring(0, 2)
                            Case "lg"
                                If HeaderFlag = True Then
                                    JwcTempData.SudtHeader.strGlay = VBStrings.Right(strBuff, 1)
                                Else
                                    JwcTempData.SudtHeader.strDefGlay = VBStrings.Right(strBuff, 1)
                                End If
                            Case "ly"
                                If HeaderFlag = True Then
                                    JwcTempData.SudtHeader.strLay = VBStrings.Right(strBuff, 1)
                                Else
                                    JwcTempData.SudtHeader.strDefLay = VBStrings.Right(strBuff, 1)
                                End If
                            Case "lc"
                                If HeaderFlag = True Then
                                    JwcTempData.SudtHeader.strLineColor = VBStrings.Mid(strBuff, 3)
                                Else
                                    JwcTempData.SudtHeader.strDefLineColor = VBStrings.Mid(strBuff, 3)
                                End If
                            Case "lt"
                                If HeaderFlag = True Then
                                    JwcTempData.SudtHeader.strLineType = VBStrings.Right(strBuff, 1)
                                Else
                                    JwcTempData.SudtHeader.strDefLineType = VBStrings.Right(strBuff, 1)
                                End If
                            Case "lw"
                                If HeaderFlag = True Then
                                    JwcTempData.SudtHeader.strLineWide = VBStrings.Right(strBuff, 1)
                                Else
                                    JwcTempData.SudtHeader.strDefLineWide = VBStrings.Right(strBuff, 1)
                                End If
                            Case "cn"
                                If HeaderFlag = True Then
                                    JwcTempData.SudtHeader.strMojiType = VBStrings.Mid(strBuff, 3)
                                Else
                                    JwcTempData.SudtHeader.strDefMojiType = VBStrings.Mid(strBuff, 3)
                                End If
                            Case "cc"
                                If HeaderFlag = True Then
                                    JwcTempData.SudtHeader.strMojiKiten = VBStrings.Right(strBuff, 1)
                                Else
                                    JwcTempData.SudtHeader.strDefMojiKiten = VBStrings.Right(strBuff, 1)
                                End If
                            Case "ms"
                                SunpouFlag = True
                            Case "pn"
                                JwcTempData.SudtHeader.strDotColor = VBStrings.Mid(strBuff, 3)
                        End Select

                    ' Four or more characters. Text-type and header lines are recognised here by
                    ' their first three characters, and entity lines by their first two in the
                    ' next block.
                    Case Else 'それ以外
                        Select Case strBuff.Substring(0, 3)
                            Case "cn0" '文字タイプ
                                If HeaderFlag = True Then
                                    JwcTempData.SudtHeader.strMojiType = VBStrings.Mid(strBuff, 3)
                                Else
                                    JwcTempData.SudtHeader.strDefMojiType = VBStrings.Mid(strBuff, 3)
                                End If
                                JwcTempData.SudtHeader.cn0 = strBuff.Split(" "c)
                            ' cn1 sets the text type like cn0 but leaves the cn0 token array
                            ' unchanged.
                            Case "cn1" '文字タイプ
                                If HeaderFlag = True Then
                                    JwcTempData.SudtHeader.strMojiType = VBStrings.Mid(strBuff, 3)
                                Else
                                    JwcTempData.SudtHeader.strDefMojiType = VBStrings.Mid(strBuff, 3)
                                End If

                            Case "hzs"
                                JwcTempData.SudtHeader.strZumenSize = VBStrings.Mid(strBuff, 5)
                            Case "hcw"
                                JwcTempData.SudtHeader.strHcw = strBuff.Split(" "c)
                            Case "hch"
                                JwcTempData.SudtHeader.strHch = strBuff.Split(" "c)
                            Case "hcd"
                                JwcTempData.SudtHeader.strHcd = strBuff.Split(" "c)
                            Case "hcc"
                                JwcTempData.SudtHeader.strHcc = Split2.SplitOnRuns(strBuff, " ")
                            Case "fil"
                                JwcTempData.SudtHeader.strJwc_Temp_FileName = VBStrings.Mid(strBuff, 6)
                            Case "cn"""
                                If HeaderFlag = True Then
                                    JwcTempData.SudtHeader.strFontName = VBStrings.Mid(strBuff, 4)
                                Else
                                    JwcTempData.SudtHeader.strDefFontName = VBStrings.Mid(strBuff, 4)
                                End If
                            ' In this reader the solid colour comes only from lines starting with
                            ' lc1.
                            Case "lc1"
                                JwcTempData.SudtHeader.strSolidColor = VBStrings.Mid(strBuff, 6)
                        End Select

                        Select Case VBStrings.Left(strBuff, 2)
                            Case "hp"
                                JwcTempData.SudtHeader.strHp1 = Split2.SplitOnRuns(strBuff, " ")
                                ReDim Preserve JwcTempData.SudtHeader.strHp(2, UBound(JwcTempData.SudtHeader.strHp, 2) + 1)
                                JwcTempData.SudtHeader.strHp(0, UBound(JwcTempData.SudtHeader.strHp, 2)) = JwcTempData.SudtHeader.strHp1(0)
                                JwcTempData.SudtHeader.strHp(1, UBound(JwcTempData.SudtHeader.strHp, 2)) = JwcTempData.SudtHeader.strHp1(1)
                                JwcTempData.SudtHeader.strHp(2, UBound(JwcTempData.SudtHeader.strHp, 2)) = JwcTempData.SudtHeader.strHp1(2)
                            Case "hn"
                                JwcTempData.SudtHeader.strHani = strBuff.Split(" "c)
                            Case "hk"
                                JwcTempData.SudtHeader.strZikuKaku = VBStrings.Mid(strBuff, 4)
                            Case "hs"
                                JwcTempData.SudtHeader.strHs = strBuff.Split(" "c)

                            '文章関係
                            Case "ch", "cv", "cs", "cr", "co", "cp", "ct", "ck", "cz", "c2"
                                If SunpouFlag = True Then
                                    Get_Sunpou(strBuff, "T")
                                Else
                                    Get_Text(strBuff)
                                End If

                            '図形関係
                            Case "ci"
                                Get_Circle(strBuff)
                            ' Group and layer lines longer than three characters, whether names or
                            ' numbered protection settings, are parsed by Get_Glay using the
                            ' target numbers kept in the header.
                            Case "lg"
                                Get_Glay(strBuff)
                            Case "ly"
                                Get_Glay(strBuff)
                            Case "sl"
                                Get_Solid(strBuff)
                            Case "sc"
                                Get_Solid(strBuff)
                            Case "se"
                                Get_Solid(strBuff)
                            Case "so"
                                Get_Solid(strBuff)
                            Case "sg"
                                Get_Solid(strBuff)
                            Case "lg"
                                strTempGlay = VBStrings.Left(strBuff, 3)
                                If strTempGlay = "lgn" Then
                                    JwcTempData.SudtHeader.strGlayName(intGlayNo) = VBStrings.Mid(strBuff, 4, 1)
                                Else

                                    intGlayNo = CInt(VBStrings.Mid(strBuff, 3, 1))
                                    strBuffTemp = Split(strBuff, " ")
                                    JwcTempData.SudtHeader.intGlayProtect(intGlayNo) = CInt(strBuffTemp(1))

                                End If
                            Case "ly"
                                strTempLay = VBStrings.Left(strBuff, 3)
                                If strTempLay = "lyn" Then
                                    JwcTempData.SudtHeader.strLayName(intGlayNo, intLayNo) = VBStrings.Mid(strBuff, 4, 1)
                                Else

                                    intLayNo = CInt(VBStrings.Mid(strBuff, 3, 1))
                                    strBuffTemp = Split(strBuff, " ")
                                    JwcTempData.SudtHeader.intLayProtect(intGlayNo, intLayNo) = CInt(strBuffTemp(1))

                                End If

                            Case "BL"

                            Case "pt"
                                Get_Point(strBuff)

                        End Select
                        Select Case VBStrings.Left(strBuff, 1)
                            Case " "
                                If SunpouFlag = True Then
                                    Get_Sunpou(strBuff, "L")
                                Else
                                    Get_Sen(strBuff)
                                End If
                        End Select
                End Select

            Loop
            FileClose(FileNo)
            ' The Finally block still runs after this Return and closes the file.
            Return True

        Catch ioex

            FileClose(FileNo)

            Return False
        Catch ex
            FileClose(FileNo)
            MessageBox.Show(ex.Message)
            ' Pauses in an attached debugger before the False return.
            Debugger.Break()
            Return False
        Finally
            ' Runs on every exit path from the Try, including each Return above.
            FileClose(FileNo)

        End Try

#End Region

    End Function

    ''' <summary>
    ''' Parses longer lg and ly lines for Jwc_Temp_Get_old. A numbered line sets the target group or
    ''' layer from the last character of its first token, read as hexadecimal, and stores its
    ''' protection value. A name line then names whichever target was set last. The targets live in
    ''' the header, so they carry over from one call to the next.
    ''' </summary>
    Private Sub Get_Glay(ByVal strbuff As String)

        Dim strbuffTemp() As String


        ' LTrim makes index 0 the tag token and index 1 the protection value.
        strbuffTemp = Split(LTrim(strbuff), " ")
        Select Case VBStrings.Left(strbuff, 2)
            Case "lg"
                Select Case VBStrings.Mid(strbuff, 3, 1)
                    Case "n"
                        JwcTempData.SudtHeader.strGlayName(JwcTempData.SudtHeader.intTarGetGlay) = VBStrings.Mid(strbuff, 4)
                    Case Else
                        ' For 'lgC 1', Right of 'lgC' is 'C', so intTarGetGlay becomes 12 and
                        ' intGlayProtect(12) becomes 1. Val turns a non-numeric protection token
                        ' into 0 instead of throwing.
                        JwcTempData.SudtHeader.intTarGetGlay = CInt(Val("&h" & VBStrings.Right(strbuffTemp(0), 1)))
                        JwcTempData.SudtHeader.intGlayProtect(JwcTempData.SudtHeader.intTarGetGlay) = CInt(Val(strbuffTemp(1)))
                End Select

            Case "ly"
                Select Case VBStrings.Mid(strbuff, 3, 1)
                    Case "n" '指定レイヤー名称
                        ' Layer names are stored under the current target group, so the lg line
                        ' for a group has to come before the ly lines for its layers.
                        JwcTempData.SudtHeader.strLayName(JwcTempData.SudtHeader.intTarGetGlay, JwcTempData.SudtHeader.intTarGetLay) = VBStrings.Mid(strbuff, 4)
                    Case Else '指定レイヤー対象設定
                        JwcTempData.SudtHeader.intTarGetLay = CInt(Val("&h" & VBStrings.Right(strbuffTemp(0), 1)))
                        JwcTempData.SudtHeader.intLayProtect(JwcTempData.SudtHeader.intTarGetGlay, JwcTempData.SudtHeader.intTarGetLay) = CInt(Val(strbuffTemp(1)))
                End Select
        End Select

    End Sub

    ''' <summary>
    ''' Builds dimension records inside an ms section. strType 'L' appends a new record and fills
    ''' its line from four coordinates. strType 'T' does not append; it fills the text of the last
    ''' record, resolving font, size and anchor the same way Get_Text does. A T line before any L
    ''' line therefore writes into the index 0 placeholder.
    ''' </summary>
    Private Sub Get_Sunpou(ByVal strbuff As String, ByVal strType As String)

#Region "変数"

        Dim strbuffTemp() As String
        Dim strMojiData() As String

#End Region

#Region "処理"

        ' LTrim keeps a leading space from producing an empty first token. A text's sixth field
        ' keeps the rest of the line, spaces included.
        strbuffTemp = Split(LTrim(strbuff), " ", 6)
        Select Case strType
            Case "T"
                ' Group and layer are single hexadecimal digits, so Val of '&h' plus 'A' gives 10.
                ' The current value wins whenever it is non-empty.
                If JwcTempData.SudtHeader.strGlay = "" Then
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.shtGLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strDefGlay))
                Else
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.shtGLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strGlay))
                End If

                If JwcTempData.SudtHeader.strLay = "" Then
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.shtLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strDefLay))
                Else
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.shtLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strLay))
                End If

                If JwcTempData.SudtHeader.strFontName = "" Then
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strFont = JwcTempData.SudtHeader.strDefFontName
                Else
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strFont = JwcTempData.SudtHeader.strFontName
                End If

                If JwcTempData.SudtHeader.strMojiType = "" Then
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strType = JwcTempData.SudtHeader.strDefMojiType
                Else
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strType = JwcTempData.SudtHeader.strMojiType
                End If

                ' Numbered types 1 to 10 read index n from the hcw, hch, hcd and hcc lists, which
                ' therefore need at least n + 1 tokens. Any other type, including the remainder of
                ' a cn0 line, uses the cn0 values and is stored as '0'.
                Select Case JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strType
                    Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "10"
                        JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.dblWide = Val(JwcTempData.SudtHeader.strHcw(CInt(Val(JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strType))))
                        JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.dblHight = Val(JwcTempData.SudtHeader.strHch(CInt(Val(JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strType))))
                        JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.dblKankaku = Val(JwcTempData.SudtHeader.strHcd(CInt(Val(JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strType))))
                        JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.shtColor = CShort(Val(JwcTempData.SudtHeader.strHcc(CInt(Val(JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strType)))))
                    Case Else
                        strMojiData = JwcTempData.SudtHeader.cn0
                        JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.dblWide = Val(strMojiData(1))
                        JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.dblHight = Val(strMojiData(2))
                        JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.dblKankaku = Val(strMojiData(3))
                        JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.shtColor = CShort(Val(strMojiData(4)))
                        JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strType = "0"
                End Select

                ' Keeps the tag itself, such as 'ch' or 'cv', since every text tag reaches this
                ' routine.
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strMojiZokusei = strbuffTemp(0)
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strZukeiZokusei = JwcTempData.SudtHeader.strZukeiType
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.intKyokusen = CInt(JwcTempData.SudtHeader.intKyokusenNo)
                If JwcTempData.SudtHeader.strMojiKiten = "" Then
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.intKiten = CInt(Val(JwcTempData.SudtHeader.strDefMojiKiten))
                Else
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.intKiten = CInt(Val(JwcTempData.SudtHeader.strMojiKiten))
                End If
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.dblX1 = Val(strbuffTemp(1))
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.dblY1 = Val(strbuffTemp(2))
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.dbl_LX = Val(strbuffTemp(3))
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.dbl_LY = Val(strbuffTemp(4))
                ' Mid from 2 drops the opening quote of the sixth field.
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strString = Mid(strbuffTemp(5), 2)
            Case "L"

                ' Only the line half grows the array, so each L line starts a new dimension. A T
                ' line then fills its text, and a later T line before the next L overwrites it.
                ReDim Preserve JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou) + 1)

                If JwcTempData.SudtHeader.strGlay = "" Then
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.shtGLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strDefGlay))
                Else
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.shtGLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strGlay))
                End If

                If JwcTempData.SudtHeader.strLay = "" Then
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.shtLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strDefLay))
                Else
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.shtLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strLay))
                End If

                If JwcTempData.SudtHeader.strLineType = "" Then
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.shtType = CShort(Val(JwcTempData.SudtHeader.strDefLineType))
                Else
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.shtType = CShort(Val(JwcTempData.SudtHeader.strLineType))
                End If

                If JwcTempData.SudtHeader.strLineColor = "" Then
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.shtPenColor = CShort(Val(JwcTempData.SudtHeader.strDefLineColor))
                Else
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.shtPenColor = CShort(Val(JwcTempData.SudtHeader.strLineColor))
                End If

                ' After LTrim there is no tag, so indexes 0 to 3 are x1, y1, x2 and y2. The split
                ' limit of six does not affect a line of four numbers.
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.dblX1 = Val(strbuffTemp(0))
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.dblY1 = Val(strbuffTemp(1))
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.dblX2 = Val(strbuffTemp(2))
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.dblY2 = Val(strbuffTemp(3))

                If JwcTempData.SudtHeader.strLineWide = "" Then
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.intLw = CInt(Val(JwcTempData.SudtHeader.strDefLineWide))
                Else
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.intLw = CInt(Val(JwcTempData.SudtHeader.strLineWide))
                End If

                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.strZukeiZokusei = JwcTempData.SudtHeader.strZukeiType
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.intKyokusen = CInt(JwcTempData.SudtHeader.intKyokusenNo)
        End Select

#End Region

    End Sub

    ''' <summary>
    ''' Appends one solid for each sl, sc, se, so or sg line. Fields 1 to 4 are always read as the
    ''' first two corners. sl picks its form from how many tokens it has, while the other four tags
    ''' always read fields 5 to 8 as well. Coordinates use CDbl, which throws on a token that is not
    ''' a number and so ends the read through the caller's Catch.
    ''' </summary>
    Private Sub Get_Solid(ByVal strbuff As String)

#Region "変数"

        Dim strbuffTemp() As String

#End Region

#Region "処理"

        ReDim Preserve JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid) + 1)

        ' Single-space split with token 0 as the tag; for example, 'sl 0 0 10 10' has UBound 4.
        strbuffTemp = Split(LTrim(strbuff), " ")

        If JwcTempData.SudtHeader.strGlay = "" Then
            JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).shtGLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strDefGlay))
        Else
            JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).shtGLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strGlay))
        End If

        If JwcTempData.SudtHeader.strLay = "" Then
            JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).shtLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strDefLay))
        Else
            JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).shtLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strLay))
        End If

        ' The solid colour has no default pair; it is the raw value of the latest lc line that had
        ' a space.
        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).intPenColor = CInt(Val(JwcTempData.SudtHeader.strSolidColor))

        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX1 = CDbl(strbuffTemp(1))
        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY1 = CDbl(strbuffTemp(2))
        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX2 = CDbl(strbuffTemp(3))
        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY2 = CDbl(strbuffTemp(4))

        Select Case VBStrings.Left(strbuff, 2)
            Case "sl"
                ' UBound 4, 6 or 8 means two, three or four corners, giving the types sl2, sl3 and
                ' sl4. Any other count leaves strSolidType unset, with only the first two corners
                ' filled.
                Select Case UBound(strbuffTemp)
                    Case 4
                        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).strSolidType = "sl2"
                    Case 6
                        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).strSolidType = "sl3"
                        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX3 = CDbl(strbuffTemp(5))
                        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY3 = CDbl(strbuffTemp(6))
                    Case 8
                        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).strSolidType = "sl4"
                        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX3 = CDbl(strbuffTemp(5))
                        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY3 = CDbl(strbuffTemp(6))
                        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX4 = CDbl(strbuffTemp(7))
                        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY4 = CDbl(strbuffTemp(8))
                End Select
            ' sc, se, so and sg differ only in the type string stored, and each needs at least
            ' nine tokens.
            Case "sc"
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).strSolidType = "sc"
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX3 = CDbl(strbuffTemp(5))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY3 = CDbl(strbuffTemp(6))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX4 = CDbl(strbuffTemp(7))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY4 = CDbl(strbuffTemp(8))
            Case "se"
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).strSolidType = "se"
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX3 = CDbl(strbuffTemp(5))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY3 = CDbl(strbuffTemp(6))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX4 = CDbl(strbuffTemp(7))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY4 = CDbl(strbuffTemp(8))
            Case "so"
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).strSolidType = "so"
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX3 = CDbl(strbuffTemp(5))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY3 = CDbl(strbuffTemp(6))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX4 = CDbl(strbuffTemp(7))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY4 = CDbl(strbuffTemp(8))
            Case "sg"
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).strSolidType = "sg"
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX3 = CDbl(strbuffTemp(5))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY3 = CDbl(strbuffTemp(6))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX4 = CDbl(strbuffTemp(7))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY4 = CDbl(strbuffTemp(8))
        End Select
        ' Like every entity, the solid records the z type and the pl count that were current when
        ' it was read.
        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).strZukeiZokusei = JwcTempData.SudtHeader.strZukeiType
        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).intKyokusen = CInt(JwcTempData.SudtHeader.intKyokusenNo)

#End Region

    End Sub

    ''' <summary>
    ''' Appends one point per pt line. Three tokens give a plain point with shtType 0, and longer
    ''' lines add three more fields. The pen colour comes from the pn line, not from lc.
    ''' </summary>
    Private Sub Get_Point(ByVal strBuff As String)

        '各変数宣言
        Dim strbuffTemp() As String

        ReDim Preserve JwcTempData.Sudtten(UBound(JwcTempData.Sudtten) + 1) 'バッファＵＢ増
        ' Trim strips both ends before the split, so token 0 is the tag and tokens 1 and 2 are the
        ' coordinates.
        strbuffTemp = Split2.SplitOnRuns(Trim(strBuff), " ")


        If JwcTempData.SudtHeader.strGlay = "" Then
            JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).shtGLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strDefGlay))
        Else
            JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).shtGLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strGlay))
        End If

        If JwcTempData.SudtHeader.strLay = "" Then
            JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).shtLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strDefLay))
        Else
            JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).shtLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strLay))
        End If

        JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).dblX1 = Val(strbuffTemp(1))
        JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).dblY1 = Val(strbuffTemp(2))

        ' CShort converts the pn value directly instead of through Val, so the stored text has to
        ' be a plain number.
        JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).shtPenColor = CShort(JwcTempData.SudtHeader.strDotColor)

        ' Exactly three tokens means no extra fields were given.
        If UBound(strbuffTemp) = 2 Then
            JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).shtType = 0
        Else
            ' Field 3 goes to dblBairitsu and field 4 to dblKaitenKaku, the reverse of their order
            ' in P_Ten. Field 5 is the point type.
            JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).dblBairitsu = Val(strbuffTemp(3))
            JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).dblKaitenKaku = Val(strbuffTemp(4))
            JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).shtType = CShort(Val(strbuffTemp(5)))
        End If

        If JwcTempData.SudtHeader.strLineWide = "" Then
            JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).intLw = CInt(Val(JwcTempData.SudtHeader.strDefLineWide))
        Else
            JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).intLw = CInt(Val(JwcTempData.SudtHeader.strLineWide))
        End If

        JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).strZukeiZokusei = JwcTempData.SudtHeader.strZukeiType
        JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).intKyokusen = CInt(JwcTempData.SudtHeader.intKyokusenNo)

    End Sub

    ''' <summary>
    ''' Appends one standalone text record. Attributes come from the header pairs as in the other
    ''' readers. The size comes either from the numbered hcw, hch, hcd and hcc lists or from the cn0
    ''' definition. The position, the two extra values and the string come from the line itself.
    ''' </summary>
    Private Sub Get_Text(ByVal strBuff As String)

#Region "変数"

        Dim strbuffTemp() As String
        Dim strMojiData() As String

#End Region

#Region "処理"

        ReDim Preserve JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji) + 1)
        ' LTrim keeps the tag at index 0. The sixth field keeps the rest of the line, spaces
        ' included.
        strbuffTemp = Split(LTrim(strBuff), " ", 6)

        ' A current group of 'A' gives shtGLayer 10 through Val of '&hA'. The default is used only
        ' while the current value is empty.
        If JwcTempData.SudtHeader.strGlay = "" Then
            JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).shtGLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strDefGlay))
        Else
            JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).shtGLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strGlay))
        End If

        If JwcTempData.SudtHeader.strLay = "" Then
            JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).shtLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strDefLay))
        Else
            JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).shtLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strLay))
        End If

        If JwcTempData.SudtHeader.strFontName = "" Then
            JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strFont = JwcTempData.SudtHeader.strDefFontName
        Else
            JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strFont = JwcTempData.SudtHeader.strFontName
        End If

        If JwcTempData.SudtHeader.strMojiType = "" Then
            JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strType = JwcTempData.SudtHeader.strDefMojiType
        Else
            JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strType = JwcTempData.SudtHeader.strMojiType
        End If


        ' Only the exact strings '1' to '10' take the numbered lookup. '0', '11' or the remainder
        ' of a cn0 line such as '0 2 3 1 2' fall through to the cn0 branch.
        Select Case JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strType
            Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "10"
                ' With 'hcw 2.5 3 3.5' and type '3', strHcw(3) is '3.5', so the width is 3.5.
                ' Height, spacing and colour are looked up the same way.
                JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).dblWide = Val(JwcTempData.SudtHeader.strHcw(CInt(Val(JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strType))))
                JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).dblHight = Val(JwcTempData.SudtHeader.strHch(CInt(Val(JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strType))))
                JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).dblKankaku = Val(JwcTempData.SudtHeader.strHcd(CInt(Val(JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strType))))
                JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).shtColor = CShort(Val(JwcTempData.SudtHeader.strHcc(CInt(Val(JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strType)))))
            Case Else
                ' The definition is the last cn0 line's. For example, "cn0 2 3 1 2" gives width
                ' 2, height 3, spacing 1 and colour 2.
                strMojiData = JwcTempData.SudtHeader.cn0
                JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).dblWide = Val(strMojiData(1))
                JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).dblHight = Val(strMojiData(2))
                JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).dblKankaku = Val(strMojiData(3))
                JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).shtColor = CShort(Val(strMojiData(4)))
                ' Storing '0' marks the text as using the custom cn0 size instead of a numbered
                ' type.
                JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strType = "0"
        End Select

        ' Keeps the tag, such as 'ch' or 'cv', since all these tags share this routine.
        JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strMojiZokusei = strbuffTemp(0)
        JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strZukeiZokusei = JwcTempData.SudtHeader.strZukeiType
        JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).intKyokusen = CInt(JwcTempData.SudtHeader.intKyokusenNo)
        ' The anchor follows the same pair rule and is read with Val from the single stored
        ' character.
        If JwcTempData.SudtHeader.strMojiKiten = "" Then
            JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).intKiten = CInt(Val(JwcTempData.SudtHeader.strDefMojiKiten))
        Else
            JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).intKiten = CInt(Val(JwcTempData.SudtHeader.strMojiKiten))
        End If
        ' Fields 1 to 4 after the tag. For ch 5 1 10 0 "ABC the text sits at (5, 1) with dbl_LX 10
        ' and dbl_LY 0, and the string becomes ABC.
        JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).dblX1 = Val(strbuffTemp(1))
        JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).dblY1 = Val(strbuffTemp(2))
        JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).dbl_LX = Val(strbuffTemp(3))
        JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).dbl_LY = Val(strbuffTemp(4))
        ' Mid from 2 drops the opening quote of the sixth field.
        JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strString = Mid(strbuffTemp(5), 2)

#End Region

    End Sub

    ''' <summary>
    ''' Appends one arc or circle per ci line. Four tokens, tag included, mean a centre and a radius
    ''' only. Longer lines put fields 4 to 7 into dblS_kaku, dblE_kaku, dblHenpei and dblKatamuki,
    ''' so such a line needs all eight tokens.
    ''' </summary>
    Private Sub Get_Circle(ByVal strBuff As String)

#Region "変数"

        Dim strbuffTemp() As String

#End Region

#Region "処理"

        ReDim Preserve JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko) + 1)

        strbuffTemp = Split(LTrim(strBuff), " ")

        ' bytZenenFlag is 1 only for the four-token form.
        If UBound(strbuffTemp) = 3 Then
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).bytZenenFlag = 1
        Else
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).bytZenenFlag = 0
        End If

        If JwcTempData.SudtHeader.strGlay = "" Then
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).shtGLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strDefGlay))
        Else
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).shtGLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strGlay))
        End If

        If JwcTempData.SudtHeader.strLay = "" Then
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).shtLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strDefLay))
        Else
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).shtLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strLay))
        End If

        ' Line type and colour use the same current-or-default rule as Get_Sen, so circles and
        ' lines read after an lt or lc line share those values.
        If JwcTempData.SudtHeader.strLineType = "" Then
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).shtType = CShort(Val(JwcTempData.SudtHeader.strDefLineType))
        Else
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).shtType = CShort(Val(JwcTempData.SudtHeader.strLineType))
        End If

        If JwcTempData.SudtHeader.strLineColor = "" Then
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).shtPenColor = CShort(Val(JwcTempData.SudtHeader.strDefLineColor))
        Else
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).shtPenColor = CShort(Val(JwcTempData.SudtHeader.strLineColor))
        End If

        JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).dblX1 = Val(strbuffTemp(1))
        JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).dblY1 = Val(strbuffTemp(2))
        JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).dblHankei = Val(strbuffTemp(3))

        If UBound(strbuffTemp) > 3 Then
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).dblS_kaku = Val(strbuffTemp(4))
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).dblE_kaku = Val(strbuffTemp(5))
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).dblHenpei = Val(strbuffTemp(6))
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).dblKatamuki = Val(strbuffTemp(7))
        End If

        If JwcTempData.SudtHeader.strLineWide = "" Then
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).intLw = CInt(Val(JwcTempData.SudtHeader.strDefLineWide))
        Else
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).intLw = CInt(Val(JwcTempData.SudtHeader.strLineWide))
        End If

        JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).strZukeiZokusei = JwcTempData.SudtHeader.strZukeiType
        JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).intKyokusen = CInt(JwcTempData.SudtHeader.intKyokusenNo)

#End Region

    End Sub

    ''' <summary>
    ''' Appends one plain line record for each space-led line outside an ms section. It is stamped
    ''' with the current group, layer, type, colour, width, z type and pl count.
    ''' </summary>
    Private Sub Get_Sen(ByVal strBuff As String)

#Region "変数"

        Dim strbuffTemp() As String

#End Region

#Region "処理"

        ReDim Preserve JwcTempData.SudtSen(UBound(JwcTempData.SudtSen) + 1)

        ' LTrim removes the leading space that routed the line here. Without it, token 0 would be
        ' empty and every coordinate would shift by one.
        strbuffTemp = Split(LTrim(strBuff), " ")

        If JwcTempData.SudtHeader.strGlay = "" Then
            JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).shtGLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strDefGlay))
        Else
            JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).shtGLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strGlay))
        End If

        If JwcTempData.SudtHeader.strLay = "" Then
            JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).shtLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strDefLay))
        Else
            JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).shtLayer = CShort(Val("&h" & JwcTempData.SudtHeader.strLay))
        End If

        If JwcTempData.SudtHeader.strLineType = "" Then
            JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).shtType = CShort(Val(JwcTempData.SudtHeader.strDefLineType))
        Else
            JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).shtType = CShort(Val(JwcTempData.SudtHeader.strLineType))
        End If

        If JwcTempData.SudtHeader.strLineColor = "" Then
            JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).shtPenColor = CShort(Val(JwcTempData.SudtHeader.strDefLineColor))
        Else
            JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).shtPenColor = CShort(Val(JwcTempData.SudtHeader.strLineColor))
        End If

        ' For ' 0 0 10 5' the line runs from (0, 0) to (10, 5). Val turns a non-numeric token into
        ' 0 rather than throwing.
        JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).dblX1 = Val(strbuffTemp(0))
        JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).dblY1 = Val(strbuffTemp(1))
        JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).dblX2 = Val(strbuffTemp(2))
        JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).dblY2 = Val(strbuffTemp(3))

        If JwcTempData.SudtHeader.strLineWide = "" Then
            JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).intLw = CInt(Val(JwcTempData.SudtHeader.strDefLineWide))
        Else
            JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).intLw = CInt(Val(JwcTempData.SudtHeader.strLineWide))
        End If

        JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).strZukeiZokusei = JwcTempData.SudtHeader.strZukeiType
        JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).intKyokusen = CInt(JwcTempData.SudtHeader.intKyokusenNo)

#End Region

    End Sub

#End Region

End Class
