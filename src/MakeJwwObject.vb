''' <summary>
''' Builds a text stream of drawing commands in the shared buffer strWbuff, one command or
''' coordinate record per line. Element_Data_Set replays a stored template: it moves each element by
''' an insertion point plus an offset, then turns it with MojiRotation about that point. MakeLine,
''' MakeCircle, MakeDot and MakeText turn coordinates passed by the caller into records, after an
''' optional mirror by Hanten.HantenModel and a rotation about a base point. The module fields
''' udtColorNo, udtLineNo, udtDotNo, udtLayNo and udtGlayNo hold the last colour, line type, point
''' colour, layer and group written, so a switch command goes out only when the value changes.
''' WriteLay and WriteGLay append their switches to the same stream, so call order decides which
''' records follow them, and Write_TempTextData saves the whole buffer once everything has been
''' appended.
''' </summary>
Module MakeJwwObject

#Region "図形データ作成"
    ''' <summary>
    ''' Appends every element of Data.JwcTempData in a fixed order: lines, arcs, text, solids,
    ''' points, then dimensions. Each stored point is shifted by (dbl_X + dblOffSetX, dbl_Y +
    ''' dblOffSetY) and then passed to MojiRotation with (dbl_X, dbl_Y) as centre and dbl_Kakudo as
    ''' angle. For example, a line (1,2)-(3,2) with dbl_X=10, dbl_Y=5, no offset and angle 0 is
    ''' written as "11 7 13 7". A non-zero intLineColor or intLineType replaces the stored value in
    ''' the cached lc and lt switches. Each array is read from index 1, so slot 0 is never written.
    ''' Always returns True.
    ''' </summary>
    Public Function Element_Data_Set(ByVal Data As jwc_tenp_read, ByVal dbl_X As Double, ByVal dbl_Y As Double, ByVal dbl_Kakudo As Double, Optional ByVal dblOffSetX As Double = 0, Optional ByVal dblOffSetY As Double = 0, Optional ByVal intLineType As Integer = 0, Optional ByVal intLineColor As Integer = 0) As Boolean
        ' dblWork1 to dblWork3 and dblWork7 hold X values, and dblWork4 to dblWork6 and dblWork8
        ' hold the matching Y values. Every section reuses these pairs.
        Dim dblWork1, dblWork2, dblWork3, dblWork4, dblWork5, dblWork6, dblWork7, dblWork8 As Double
        Dim intWork1 As Integer
        ' These hold the last colour and line type written during this call. They start empty, so
        ' the first cached element always emits lc and lt. They are separate from the module-level
        ' caches that MakeLine and the others use.
        Dim strIroBake As String = ""
        Dim strSenkeiBake As String = ""

        ' A line type above 2 is written once up front. Values 1 and 2 reach the stream only
        ' through the per-element checks below.
        If intLineType > 2 Then
            strWbuff.Append("lt" & intLineType & vbCrLf)
        End If

        With Data
            '#Region "線分データ"
            For intWork1 = 1 To UBound(.JwcTempData.SudtSen)
                ' The offset is added before the rotation, so it turns together with the element
                ' instead of being applied afterwards.
                dblWork1 = .JwcTempData.SudtSen(intWork1).dblX1 + dbl_X + dblOffSetX
                dblWork4 = .JwcTempData.SudtSen(intWork1).dblY1 + dbl_Y + dblOffSetY

                dblWork2 = .JwcTempData.SudtSen(intWork1).dblX2 + dbl_X + dblOffSetX
                dblWork5 = .JwcTempData.SudtSen(intWork1).dblY2 + dbl_Y + dblOffSetY

                ' MojiRotation updates each X/Y pair in place, and both ends share the insertion
                ' point as centre.
                MojiRotation(dbl_X, dbl_Y, dblWork1, dblWork4, dbl_Kakudo)
                MojiRotation(dbl_X, dbl_Y, dblWork2, dblWork5, dbl_Kakudo)

                ' A colour switch is written only when this element's pen colour differs from the
                ' previous one. With intLineColor set, the override is written at those same
                ' points. For example, pen colours 2, 2, 5 with intLineColor=7 give lc7 before the
                ' first and third lines only.
                If (strIroBake <> CStr(.JwcTempData.SudtSen(intWork1).shtPenColor)) Then
                    strIroBake = CStr(.JwcTempData.SudtSen(intWork1).shtPenColor)

                    If intLineColor = 0 Then
                        strWbuff.Append("lc" & strIroBake & vbCrLf)
                    Else
                        strWbuff.Append("lc" & intLineColor & vbCrLf)
                    End If
                End If

                ' Change detection is keyed on the stored type even when intLineType overrides the
                ' value written, so an override can be repeated each time the stored type changes.
                If (strSenkeiBake <> CStr(.JwcTempData.SudtSen(intWork1).shtType)) Then
                    strSenkeiBake = CStr(.JwcTempData.SudtSen(intWork1).shtType)
                    If intLineType = 0 Then
                        strWbuff.Append("lt" & strSenkeiBake & vbCrLf)
                    Else
                        strWbuff.Append("lt" & intLineType & vbCrLf)
                    End If

                End If

                ' A line record is the four coordinates with no command prefix.
                strWbuff.Append(dblWork1 & " " & dblWork4 & " " & dblWork2 & " " & dblWork5 & vbCrLf)

            Next intWork1

            '#Region "円弧データ"
            If UBound(.JwcTempData.SudtEnko) <> 0 Then
                For intWork1 = 1 To UBound(.JwcTempData.SudtEnko)
                    dblWork1 = .JwcTempData.SudtEnko(intWork1).dblX1 + dbl_X + dblOffSetX
                    dblWork4 = .JwcTempData.SudtEnko(intWork1).dblY1 + dbl_Y + dblOffSetY
                    ' dbl_Kakudo is added straight to the stored tilt, so the arc's axis turns
                    ' with its centre.
                    dblWork3 = .JwcTempData.SudtEnko(intWork1).dblKatamuki + dbl_Kakudo

                    MojiRotation(dbl_X, dbl_Y, dblWork1, dblWork4, dbl_Kakudo)

                    If (strIroBake <> CStr(.JwcTempData.SudtEnko(intWork1).shtPenColor)) Then
                        strIroBake = CStr(.JwcTempData.SudtEnko(intWork1).shtPenColor)

                        If intLineColor = 0 Then
                            strWbuff.Append("lc" & strIroBake & vbCrLf)
                        Else
                            strWbuff.Append("lc" & intLineColor & vbCrLf)
                        End If
                    End If

                    If (strSenkeiBake <> CStr(.JwcTempData.SudtEnko(intWork1).shtType)) Then
                        strSenkeiBake = CStr(.JwcTempData.SudtEnko(intWork1).shtType)

                        If intLineType = 0 Then
                            strWbuff.Append("lt" & strSenkeiBake & vbCrLf)
                        Else
                            strWbuff.Append("lt" & intLineType & vbCrLf)
                        End If

                    End If

                    ' Only the centre is moved and turned. The radius is written as stored.
                    strWbuff.Append("ci " & dblWork1 & " " & dblWork4 & " " & .JwcTempData.SudtEnko(intWork1).dblHankei)

                    ' When bytZenenFlag is 1, the record ends after centre and radius. Any other
                    ' value appends the start angle, end angle, flatness and the turned tilt.
                    If (.JwcTempData.SudtEnko(intWork1).bytZenenFlag = 1) Then
                        strWbuff.Append(vbCrLf)
                    Else
                        strWbuff.Append(" " & .JwcTempData.SudtEnko(intWork1).dblS_kaku & " " & .JwcTempData.SudtEnko(intWork1).dblE_kaku & " " & .JwcTempData.SudtEnko(intWork1).dblHenpei & " " & dblWork3 & vbCrLf)
                    End If
                Next intWork1
            End If

            '#Region "文字データ"
            If UBound(.JwcTempData.SudtMoji) <> 0 Then
                For intWork1 = 1 To UBound(.JwcTempData.SudtMoji)

                    dblWork1 = .JwcTempData.SudtMoji(intWork1).dblX1 + dbl_X + dblOffSetX
                    dblWork4 = .JwcTempData.SudtMoji(intWork1).dblY1 + dbl_Y + dblOffSetY
                    MojiRotation(dbl_X, dbl_Y, dblWork1, dblWork4, dbl_Kakudo)

                    ' Text type "0" carries its own width, height, spacing and colour on the cn
                    ' line. Any other type is written as cn followed by the type.
                    If .JwcTempData.SudtMoji(intWork1).strType = "0" Then
                        strWbuff.Append("cn0 " & .JwcTempData.SudtMoji(intWork1).dblWide & " " & .JwcTempData.SudtMoji(intWork1).dblHight & " " & .JwcTempData.SudtMoji(intWork1).dblKankaku & " " & .JwcTempData.SudtMoji(intWork1).shtColor & vbCrLf)
                    Else
                        strWbuff.Append("cn" & .JwcTempData.SudtMoji(intWork1).strType & vbCrLf)
                    End If

                    ' dbl_LX and dbl_LY form a direction, not a position, so they are turned about
                    ' (0,0) and never shifted.
                    dblWork2 = .JwcTempData.SudtMoji(intWork1).dbl_LX
                    dblWork5 = .JwcTempData.SudtMoji(intWork1).dbl_LY
                    MojiRotation(0, 0, dblWork2, dblWork5, dbl_Kakudo)

                    ' The base point code is written before the text record that uses it.
                    strWbuff.Append("cc" & .JwcTempData.SudtMoji(intWork1).intKiten & vbCrLf)
                    ' A text record starts with the stored attribute token, followed by the
                    ' position, the direction, and then the string after a single double quote.
                    strWbuff.Append(.JwcTempData.SudtMoji(intWork1).strMojiZokusei & " " & dblWork1 & " " & dblWork4 & " " & dblWork2 & " " & dblWork5 & " " & """" & .JwcTempData.SudtMoji(intWork1).strString & vbCrLf)
                Next intWork1
            End If

            '#Region "ソリッドデータ"
            If UBound(.JwcTempData.SudtSolid) <> 0 Then
                For intWork1 = 1 To UBound(.JwcTempData.SudtSolid)

                    ' Written for every solid, outside the lc and lt caches used by the other
                    ' sections, so the colour cache is emptied for the next element.
                    strWbuff.Append("lc10 " & .JwcTempData.SudtSolid(intWork1).intPenColor & vbCrLf)
                    strIroBake = ""
                    ' sl2, sl3 and sl4 carry two, three or four corner points, all moved and
                    ' turned. Every other type goes to Case Else.
                    Select Case .JwcTempData.SudtSolid(intWork1).strSolidType
                        Case "sl2"
                            dblWork1 = .JwcTempData.SudtSolid(intWork1).dblX1 + dbl_X + dblOffSetX
                            dblWork4 = .JwcTempData.SudtSolid(intWork1).dblY1 + dbl_Y + dblOffSetY

                            dblWork2 = .JwcTempData.SudtSolid(intWork1).dblX2 + dbl_X + dblOffSetX
                            dblWork5 = .JwcTempData.SudtSolid(intWork1).dblY2 + dbl_Y + dblOffSetY

                            MojiRotation(dbl_X, dbl_Y, dblWork1, dblWork4, dbl_Kakudo)
                            MojiRotation(dbl_X, dbl_Y, dblWork2, dblWork5, dbl_Kakudo)

                            strWbuff.Append("sl " & dblWork1 & " " & dblWork4 & " " & dblWork2 & " " & dblWork5 & vbCrLf)
                        Case "sl3"
                            dblWork1 = .JwcTempData.SudtSolid(intWork1).dblX1 + dbl_X + dblOffSetX
                            dblWork4 = .JwcTempData.SudtSolid(intWork1).dblY1 + dbl_Y + dblOffSetY

                            dblWork2 = .JwcTempData.SudtSolid(intWork1).dblX2 + dbl_X + dblOffSetX
                            dblWork5 = .JwcTempData.SudtSolid(intWork1).dblY2 + dbl_Y + dblOffSetY

                            dblWork3 = .JwcTempData.SudtSolid(intWork1).dblX3 + dbl_X + dblOffSetX
                            dblWork6 = .JwcTempData.SudtSolid(intWork1).dblY3 + dbl_Y + dblOffSetY

                            MojiRotation(dbl_X, dbl_Y, dblWork1, dblWork4, dbl_Kakudo)
                            MojiRotation(dbl_X, dbl_Y, dblWork2, dblWork5, dbl_Kakudo)
                            MojiRotation(dbl_X, dbl_Y, dblWork3, dblWork6, dbl_Kakudo)

                            strWbuff.Append("sl " & dblWork1 & " " & dblWork4 & " " & dblWork2 & " " & dblWork5 & " " & dblWork3 & " " & dblWork6 & vbCrLf)

                        Case "sl4"
                            dblWork1 = .JwcTempData.SudtSolid(intWork1).dblX1 + dbl_X + dblOffSetX
                            dblWork4 = .JwcTempData.SudtSolid(intWork1).dblY1 + dbl_Y + dblOffSetY

                            dblWork2 = .JwcTempData.SudtSolid(intWork1).dblX2 + dbl_X + dblOffSetX
                            dblWork5 = .JwcTempData.SudtSolid(intWork1).dblY2 + dbl_Y + dblOffSetY

                            dblWork3 = .JwcTempData.SudtSolid(intWork1).dblX3 + dbl_X + dblOffSetX
                            dblWork6 = .JwcTempData.SudtSolid(intWork1).dblY3 + dbl_Y + dblOffSetY

                            dblWork7 = .JwcTempData.SudtSolid(intWork1).dblX4 + dbl_X + dblOffSetX
                            dblWork8 = .JwcTempData.SudtSolid(intWork1).dblY4 + dbl_Y + dblOffSetY

                            MojiRotation(dbl_X, dbl_Y, dblWork1, dblWork4, dbl_Kakudo)
                            MojiRotation(dbl_X, dbl_Y, dblWork2, dblWork5, dbl_Kakudo)
                            MojiRotation(dbl_X, dbl_Y, dblWork3, dblWork6, dbl_Kakudo)
                            MojiRotation(dbl_X, dbl_Y, dblWork7, dblWork8, dbl_Kakudo)

                            strWbuff.Append("sl " & dblWork1 & " " & dblWork4 & " " & dblWork2 & " " & dblWork5 & " " & dblWork3 & " " & dblWork6 & " " & dblWork7 & " " & dblWork8 & vbCrLf)
                        Case Else
                            ' Other solid types move and rotate only the first point and turn
                            ' the third value, their tilt in radians; the rest are written as
                            ' stored.
                            dblWork1 = .JwcTempData.SudtSolid(intWork1).dblX1 + dbl_X + dblOffSetX
                            dblWork4 = .JwcTempData.SudtSolid(intWork1).dblY1 + dbl_Y + dblOffSetY
                            dblWork2 = .JwcTempData.SudtSolid(intWork1).dblX2
                            dblWork5 = .JwcTempData.SudtSolid(intWork1).dblY2
                            dblWork3 = .JwcTempData.SudtSolid(intWork1).dblX3
                            dblWork6 = .JwcTempData.SudtSolid(intWork1).dblY3
                            dblWork7 = .JwcTempData.SudtSolid(intWork1).dblX4
                            dblWork8 = .JwcTempData.SudtSolid(intWork1).dblY4

                            MojiRotation(dbl_X, dbl_Y, dblWork1, dblWork4, dbl_Kakudo)
                            ' This converts degrees to radians. For example, dbl_Kakudo = 90 adds
                            ' about 1.5708 to the stored value.
                            dblWork3 += dbl_Kakudo * Math.PI / 180

                            strWbuff.Append(.JwcTempData.SudtSolid(intWork1).strSolidType & " " & dblWork1 & " " & dblWork4 & " " & dblWork2 & " " & dblWork5 & " " & dblWork3 & " " & dblWork6 & " " & dblWork7 & " " & dblWork8 & vbCrLf)
                    End Select

                Next intWork1
            End If

            '#Region "点データ"
            If UBound(.JwcTempData.Sudtten) <> 0 Then
                For intWork1 = 1 To UBound(.JwcTempData.Sudtten)
                    dblWork1 = .JwcTempData.Sudtten(intWork1).dblX1 + dbl_X + dblOffSetX
                    dblWork4 = .JwcTempData.Sudtten(intWork1).dblY1 + dbl_Y + dblOffSetY

                    MojiRotation(dbl_X, dbl_Y, dblWork1, dblWork4, dbl_Kakudo)

                    ' The solid section clears the colour cache after each solid, so when solids
                    ' were present the first point always re-emits lc.
                    If (strIroBake <> CStr(.JwcTempData.Sudtten(intWork1).shtPenColor)) Then
                        strIroBake = CStr(.JwcTempData.Sudtten(intWork1).shtPenColor)
                        If intLineColor = 0 Then
                            strWbuff.Append("lc" & strIroBake & vbCrLf)
                        Else
                            strWbuff.Append("lc" & intLineColor & vbCrLf)
                        End If
                    End If

                    ' pn is written for every point regardless of the cache. It always uses the
                    ' stored colour, even when intLineColor is set.
                    strWbuff.Append("pn" & .JwcTempData.Sudtten(intWork1).shtPenColor & vbCrLf)
                    ' Only the z3 attribute is passed through. Any other strZukeiZokusei value is
                    ' not written.
                    If .JwcTempData.Sudtten(intWork1).strZukeiZokusei = "z3" Then
                        strWbuff.Append(.JwcTempData.Sudtten(intWork1).strZukeiZokusei & vbCrLf)
                    End If

                    strWbuff.Append("pt " & dblWork1 & " " & dblWork4 & vbCrLf)
                Next intWork1

            End If

            '#Region "寸法データ"
            If UBound(.JwcTempData.SudtSunpou) <> 0 Then
                ' Each dimension becomes a block: any lc/lt switches, then msg, the line
                ' coordinates, the text record, and a closing "#".
                For intWork1 = 1 To UBound(.JwcTempData.SudtSunpou)

                    dblWork1 = .JwcTempData.SudtSunpou(intWork1).SudtSen.dblX1 + dbl_X + dblOffSetX
                    dblWork4 = .JwcTempData.SudtSunpou(intWork1).SudtSen.dblY1 + dbl_Y + dblOffSetY

                    dblWork2 = .JwcTempData.SudtSunpou(intWork1).SudtSen.dblX2 + dbl_X + dblOffSetX
                    dblWork5 = .JwcTempData.SudtSunpou(intWork1).SudtSen.dblY2 + dbl_Y + dblOffSetY

                    MojiRotation(dbl_X, dbl_Y, dblWork1, dblWork4, dbl_Kakudo)
                    MojiRotation(dbl_X, dbl_Y, dblWork2, dblWork5, dbl_Kakudo)

                    If (strIroBake <> CStr(.JwcTempData.SudtSunpou(intWork1).SudtSen.shtPenColor)) Then
                        strIroBake = CStr(.JwcTempData.SudtSunpou(intWork1).SudtSen.shtPenColor)

                        If intLineColor = 0 Then
                            strWbuff.Append("lc" & strIroBake & vbCrLf)
                        Else
                            strWbuff.Append("lc" & intLineColor & vbCrLf)
                        End If
                    End If

                    If (strSenkeiBake <> CStr(.JwcTempData.SudtSunpou(intWork1).SudtSen.shtType)) Then
                        strSenkeiBake = CStr(.JwcTempData.SudtSunpou(intWork1).SudtSen.shtType)

                        If intLineType = 0 Then
                            strWbuff.Append("lt" & strSenkeiBake & vbCrLf)
                        Else
                            strWbuff.Append("lt" & intLineType & vbCrLf)
                        End If

                    End If

                    strWbuff.Append("msg" & vbCrLf)

                    strWbuff.Append(dblWork1 & " " & dblWork4 & " " & dblWork2 & " " & dblWork5 & vbCrLf)

                    ' The dimension text anchor is shifted and turned the same way as the line
                    ' ends.
                    dblWork1 = .JwcTempData.SudtSunpou(intWork1).SudtMoji.dblX1 + dbl_X + dblOffSetX
                    dblWork4 = .JwcTempData.SudtSunpou(intWork1).SudtMoji.dblY1 + dbl_Y + dblOffSetY

                    MojiRotation(dbl_X, dbl_Y, dblWork1, dblWork4, dbl_Kakudo)

                    ' The direction turns about the origin, as for text.
                    dblWork2 = .JwcTempData.SudtSunpou(intWork1).SudtMoji.dbl_LX
                    dblWork5 = .JwcTempData.SudtSunpou(intWork1).SudtMoji.dbl_LY
                    MojiRotation(0, 0, dblWork2, dblWork5, dbl_Kakudo)

                    strWbuff.Append(.JwcTempData.SudtSunpou(intWork1).SudtMoji.strMojiZokusei & " " & dblWork1 & " " & dblWork4 & " " & dblWork2 & " " & dblWork5 & " " & """" & .JwcTempData.SudtSunpou(intWork1).SudtMoji.strString & vbCrLf)

                    strWbuff.Append("#" & vbCrLf)
                Next intWork1
            End If

        End With

        Return True

    End Function
#End Region

#Region "円用データ作成"
    ''' <summary>
    ''' Writes one ci record per X/Y pair in dblPoints, all with the same radius. Colour and line
    ''' type use the caches udtColorNo and udtLineNo shared with MakeLine, and a value below 1
    ''' leaves the current setting in place. The points are mirrored and rotated in place about
    ''' (dblKitenX, dblKitenY). Because arrays are reference types, the caller's array sees these
    ''' changes despite ByVal.
    ''' </summary>
    Public Function MakeCircle(ByVal dblKitenX As Double, ByVal dblKitenY As Double, ByVal dblPoints() As Double, ByVal dblHankei As Double, Optional ByVal dblStartAngle As Double = 0, Optional ByVal dblEndAngle As Double = 0, Optional ByVal dblHenpei As Double = 0, Optional ByVal dblZikuAngel As Double = 0, Optional ByVal intColorNo As Integer = 1, Optional ByVal intLineNo As Integer = 1, Optional ByVal dblKakudo As Double = 0, Optional ByVal intMode As Integer = 0)
        Dim intPoint_Index As Integer

        ' *** 色・線種変更 ***
        If intColorNo >= 1 Then
            ' For example, two calls in a row with intColorNo=3 write lc3 only once.
            If intColorNo <> udtColorNo Then
                strWbuff.Append("lc" & intColorNo & vbCrLf)
                udtColorNo = intColorNo
            End If
        End If
        If intLineNo >= 1 Then
            If intLineNo <> udtLineNo Then
                strWbuff.Append("lt" & intLineNo & vbCrLf)
                udtLineNo = intLineNo
            End If
        End If

        ' *** 反転処理 ***
        Select Case intMode
            Case 1 ' X軸に対して反転
                ' Stepping by 2 up to UBound - 1 visits each complete X/Y pair. A trailing single
                ' value is not mirrored.
                For intPoint_Index = LBound(dblPoints) To UBound(dblPoints) - 1 Step 2
                    Hanten.HantenModel(dblKitenX, dblKitenY, dblPoints(intPoint_Index), dblPoints(intPoint_Index + 1), "X")
                Next
            Case 2  ' Y軸に対して反転
                For intPoint_Index = LBound(dblPoints) To UBound(dblPoints) - 1 Step 2
                    Hanten.HantenModel(dblKitenX, dblKitenY, dblPoints(intPoint_Index), dblPoints(intPoint_Index + 1), "Y")
                Next
            ' Modes -1 and 0, and any value without a Case, leave the points unchanged.
            Case -1 ' 田の字型の座標　
            Case 0  ' そのまま
        End Select

        ' *** 回転処理 ***
        Select Case dblKakudo
            Case 0 'OK
            Case Else ' 0以外だったら回転処理を行う
                For intPoint_Index = LBound(dblPoints) To UBound(dblPoints) - 1 Step 2
                    Rotation.MojiRotation(dblKitenX, dblKitenY, dblPoints(intPoint_Index), dblPoints(intPoint_Index + 1), dblKakudo)
                Next
        End Select

        ' *** データ作成 ***
        For intPoint_Index = LBound(dblPoints) To UBound(dblPoints) Step 2
            ' When start and end are both 0, a full circle is written with only centre and radius.
            ' Otherwise flatness and the axis angle plus dblKakudo are appended, so the ellipse
            ' axis turns with the centres.
            If (dblStartAngle = 0 And dblEndAngle = 0) Then  '両方０だったら単一円を作成
                strWbuff.Append("ci " & dblPoints(intPoint_Index) & " " & dblPoints(intPoint_Index + 1) & " " & dblHankei & vbCrLf)
            Else
                strWbuff.Append("ci " & dblPoints(intPoint_Index) & " " & dblPoints(intPoint_Index + 1) & " " & dblHankei & " " & dblStartAngle & " " & dblEndAngle & " " & dblHenpei & " " & (dblZikuAngel + dblKakudo) & vbCrLf)
            End If
        Next
        Return True
    End Function
#End Region

#Region "点用データ作成"

    ''' <summary>
    ''' Writes one pt record per X/Y pair after the same mirror and rotation steps as MakeCircle,
    ''' changing dblPoints in place. Point colour has its own cache, udtDotNo, and its own command,
    ''' pn, apart from the line colour cache.
    ''' </summary>
    Public Function MakeDot(ByVal dblKitenX As Double, ByVal dblKitenY As Double, ByVal dblPoints() As Double, ByVal intColorNo As Integer, ByVal intMarkerCode As Integer, Optional ByVal dblKakudo As Double = 0, Optional ByVal dblBairitsu As Double = 1, Optional ByVal dblMarkerKakudo As Double = 0, Optional ByVal intMode As Integer = 0) As Boolean
        Dim intPoint_Index As Integer

        If intColorNo >= 1 Then
            If intColorNo <> udtDotNo Then
                strWbuff.Append("pn" & intColorNo & vbCrLf)
                udtDotNo = intColorNo
            End If
        End If

        ' *** パターンによって反転処理 ***
        Select Case intMode
            Case 1 ' X軸に対して反転
                For intPoint_Index = LBound(dblPoints) To UBound(dblPoints) - 1 Step 2
                    Hanten.HantenModel(dblKitenX, dblKitenY, dblPoints(intPoint_Index), dblPoints(intPoint_Index + 1), "X")
                Next
            Case 2  ' Y軸に対して反転
                For intPoint_Index = LBound(dblPoints) To UBound(dblPoints) - 1 Step 2
                    Hanten.HantenModel(dblKitenX, dblKitenY, dblPoints(intPoint_Index), dblPoints(intPoint_Index + 1), "Y")
                Next
            Case -1 ' 田の字型の座標　
            Case 0  ' そのまま
        End Select

        ' *** 回転処理 ***
        Select Case dblKakudo
            Case 0 'OK
            Case Else ' 0以外だったら回転処理を行う
                For intPoint_Index = LBound(dblPoints) To UBound(dblPoints) - 1 Step 2
                    Rotation.MojiRotation(dblKitenX, dblKitenY, dblPoints(intPoint_Index), dblPoints(intPoint_Index + 1), dblKakudo)
                Next
        End Select

        For intPoint_Index = LBound(dblPoints) To UBound(dblPoints) Step 2
            ' A dblBairitsu of 0 writes a plain point. Any other value appends the scale, the
            ' marker angle plus dblKakudo, and intMarkerCode. For example, scale 1, marker angle
            ' 0, dblKakudo 30 and code 3 give "pt x y 1 30 3".
            Select Case dblBairitsu
                Case 0 ' 倍率0指定
                    strWbuff.Append("pt " & dblPoints(intPoint_Index) & " " & dblPoints(intPoint_Index + 1) & vbCrLf)
                Case Else '倍率指定あり
                    strWbuff.Append("pt " & dblPoints(intPoint_Index) & " " & dblPoints(intPoint_Index + 1) & " " & dblBairitsu & " " & (dblMarkerKakudo + dblKakudo) & " " & intMarkerCode & vbCrLf)
            End Select
        Next

        Return True
    End Function
#End Region

#Region "線分用データ作成"
    ''' <summary>
    ''' 連続座標から線分データを作成する＊レイヤー間引き未対応
    ''' </summary>
    ''' <param name="dblKitenX">起点Ｘ座標</param>
    ''' <param name="dblKitenY">起点Ｙ座標</param>
    ''' <param name="dblPoints">連続座標配列</param>
    ''' <param name="intColorNo">色番号</param>
    ''' <param name="intLineNo">線種番号</param>
    ''' <param name="dblKakudo">回転角度</param>
    ''' <param name="intMode">反転モード　1: X軸に対して反転 2: Y軸に対して反転 -1: 田の字型の座標 0 : そのまま</param>
    ''' <returns>True</returns>
    ''' <remarks></remarks>
    Public Function MakeLine(ByVal dblKitenX As Double, ByVal dblKitenY As Double, ByVal dblPoints() As Double, ByVal intColorNo As Integer, ByVal intLineNo As Integer, Optional ByVal dblKakudo As Double = 0, Optional ByVal intMode As Integer = 0) As Boolean
        Dim intPoint_Index As Long

        ' *** 色・線種変更 ***
        If intColorNo >= 1 Then
            ' This shares the udtColorNo and udtLineNo caches with MakeCircle, so a circle drawn
            ' just before in the same colour suppresses this switch.
            If intColorNo <> udtColorNo Then
                strWbuff.Append("lc" & intColorNo & vbCrLf)
                udtColorNo = intColorNo
            End If
        End If
        If intLineNo >= 1 Then
            If intLineNo <> udtLineNo Then
                strWbuff.Append("lt" & intLineNo & vbCrLf)
                udtLineNo = intLineNo
            End If
        End If
        ' *** 反転処理 ***
        Select Case intMode
            Case 1 ' X軸に対して反転
                For intPoint_Index = LBound(dblPoints) To UBound(dblPoints) - 1 Step 2
                    Hanten.HantenModel(dblKitenX, dblKitenY, dblPoints(intPoint_Index), dblPoints(intPoint_Index + 1), "X")
                Next
            Case 2 ' Y軸に対して反転
                For intPoint_Index = LBound(dblPoints) To UBound(dblPoints) - 1 Step 2
                    Hanten.HantenModel(dblKitenX, dblKitenY, dblPoints(intPoint_Index), dblPoints(intPoint_Index + 1), "Y")
                Next
            Case -1 ' 田の字型の座標　
            Case 0  ' そのまま
        End Select

        ' *** 回転処理 ***
        Select Case dblKakudo
            Case 0 'OK
            Case Else ' 0以外だったら回転処理を行う
                For intPoint_Index = LBound(dblPoints) To UBound(dblPoints) - 1 Step 2
                    Rotation.MojiRotation(dblKitenX, dblKitenY, dblPoints(intPoint_Index), dblPoints(intPoint_Index + 1), dblKakudo)
                Next
        End Select

        ' Consecutive pairs are joined into a polyline. With a zero-based array of six values
        ' (three points), the loop runs for indexes 0 and 2, giving two segments. Fewer than four
        ' values write nothing.
        For intPoint_Index = LBound(dblPoints) To UBound(dblPoints) - 3 Step 2
            strWbuff.Append(dblPoints(intPoint_Index) & " " & dblPoints(intPoint_Index + 1) & " " & dblPoints(intPoint_Index + 2) & " " & dblPoints(intPoint_Index + 3) & vbCrLf)
        Next

        Return True
    End Function
#End Region

#Region "文字列用データ作成"
    ''' <summary>
    ''' Writes the cc, cn and ch sequence for one string, with no colour or line-type switch and no
    ''' module cache change. The direction vector's length is the value Moji_Wide returns for
    ''' strText and the header's strHcw and strHcd entries at index dblMojiType, pointed at
    ''' dblKakudo degrees. For example, length 10 at 90 degrees gives about (0, 10). Only the
    ''' position is mirrored and rotated about the base point, because the vector already carries
    ''' the angle.
    ''' </summary>
    Public Function MakeText(ByVal dblkitenX As Double, ByVal dblKitenY As Double, ByVal dblXp As Double, _
                              ByVal dblYp As Double, ByVal dblKakudo As Double, ByVal strText As String, _
                              ByVal dblMojiType As Double, ByVal intKiten As Integer, Optional ByVal intMode As Integer = 0) As Boolean

        Dim dblLineLength As Double               ' 文字線の長さ
        Dim dblLX(1) As Double                    ' 幅・高さのデータ

        ' CInt rounds dblMojiType to choose the header entries.
        dblLineLength = StringLenth.Moji_Wide(strText, CL.JwcTempData.SudtHeader.strHcw(CInt(dblMojiType)), CL.JwcTempData.SudtHeader.strHcd(CInt(dblMojiType)))
        dblLX(0) = dblLineLength * Math.Cos(dblKakudo * Math.PI / 180)
        dblLX(1) = dblLineLength * Math.Sin(dblKakudo * Math.PI / 180)
        ' *** 反転処理 ***
        Select Case intMode
            Case 1 ' X軸に対して反転
                Hanten.HantenModel(dblkitenX, dblKitenY, dblXp, dblYp, "X")
                ' Mirroring in X negates both components, so the string runs the opposite way.
                dblLX(0) = -dblLX(0)
                dblLX(1) = -dblLX(1)
            Case 2 ' Y軸に対して反転
                Call Hanten.HantenModel(dblkitenX, dblKitenY, dblXp, dblYp, "Y")
                ' *** 基点変更 ***
                Select Case intKiten
                    Case 0
                        intKiten = 2
                    Case 3
                        intKiten = 5
                    Case 6
                        intKiten = 8
                    Case 2
                        intKiten = 0
                    Case 5
                        intKiten = 3
                    Case 8
                        intKiten = 6
                End Select
            Case -1 ' 田の字型の座標　
            Case 0  ' そのまま
        End Select

        ' Written after the mirror, which may change the base point.
        strWbuff.Append("cc" & intKiten & vbCrLf)

        ' *** 回転処理 ***
        Select Case dblKakudo
            Case 0 'OK
            Case Else ' 0以外だったら回転処理を行う
                Rotation.MojiRotation(dblkitenX, dblKitenY, dblXp, dblYp, dblKakudo)
        End Select

        ' dblMojiType is a Double, so a value such as 3 is written as cn3.
        strWbuff.Append("cn" & dblMojiType & vbCrLf)

        strWbuff.Append("ch " & dblXp & " " & dblYp & " " & dblLX(0) & " " & dblLX(1) & " " & """" & strText & vbCrLf)
        Return True

    End Function
#End Region

#Region "レイヤー データ作成"
    ''' <summary>
    ''' Emits a layer switch only when intLayNo differs from udtLayNo, and -1 keeps the current
    ''' layer. The number is written in lowercase hex: 10 gives lya and 15 gives lyf.
    ''' </summary>
    Public Sub WriteLay(ByVal intLayNo As Integer)
        If intLayNo = -1 Then Exit Sub
        If udtLayNo <> intLayNo Then
            strWbuff.Append("ly" & StrConv(Hex(intLayNo), VbStrConv.Lowercase) & vbCrLf)
            udtLayNo = intLayNo
        End If
    End Sub
#End Region

#Region "グループ データ作成"
    ''' <summary>
    ''' Uses the same scheme for groups with lg. For example, 11 gives lgb, and -1 leaves the group
    ''' as it is.
    ''' </summary>
    Public Sub WriteGLay(ByVal intGlayNo As Integer)
        If intGlayNo = -1 Then
            Exit Sub
        End If
        If udtGlayNo <> intGlayNo Then
            strWbuff.Append("lg" & StrConv(Hex(intGlayNo), VbStrConv.Lowercase) & vbCrLf)
            udtGlayNo = intGlayNo
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Saves the whole buffer to temp.txt in strFoldName, which must end with a path separator
    ''' because the file name is joined on directly. When blnCheckState is True, a fixed folder
    ''' replaces strFoldName. OpenMode.Output replaces any earlier temp.txt, and strWbuff is not
    ''' cleared, so a second call writes everything again.
    ''' </summary>
    Public Sub Write_TempTextData()
        Dim intFile_No As Integer
        ' FreeFile returns a file number not currently in use, so this handle cannot collide with
        ' another open file.
        intFile_No = FreeFile()
        If blnCheckState = True Then
            strFoldName = "C:\Users\sample_user\Desktop\"
        End If
        FileOpen(intFile_No, strFoldName & "temp.txt", OpenMode.Output, OpenAccess.Default, OpenShare.LockWrite)
        ' Print writes the buffer as it is, and each record already ends with CR LF from the
        ' Append calls.
        Print(intFile_No, strWbuff.ToString)
        FileClose(intFile_No)
    End Sub

End Module
