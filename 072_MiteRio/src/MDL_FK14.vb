' Loads the tax category master into memory and answers tax-rate lookups from that array.
' FK14_SetKazeiInfo reads every M01_KAZEI_HD header with SIKBN 1 together with its M01_KAZEI_BD
' rows. It groups them into one gtypFK14Kazei per KAZEI, with the detail rates in Meis ordered
' newest effective date first. FK14_GetZeirit depends on that order: it must be given the array
' filled by FK14_SetKazeiInfo, and it picks the first rate whose effective date is not after the
' slip date.
Imports CASTCommon
Imports FKCommon

Module MDL_FK14
    '-------------------------------------------
    '課税区分　用にmodule化
    '-------------------------------------------
    Public Structure gtypFK14Kazei
        Public KAZEI As String            '課税区分
        Public ZEIBUN As Integer          '税分
        Public KAZEI_NM As String         '課税区分名
        Public KAZEI_RM As String         '課税区分略名
        Public ZEIRIT_KBN As FKDef.genmZeiRitKbn '税率区分
        Public SIYO_KBN As FKDef.genmSiyoKbn     '使用区分　0 : 使用不可　    1 : 使用可
        Public MinSEKOU As String '明細中最も古い施行年月日（補助的に取得）
        Public HUKBN As Integer '父区分（補助的に取得）
        ''' <summary>
        ''' FK14_GetZeirit reads index 0 as the newest rate, so the descending load order must be
        ''' kept.
        ''' </summary>
        Public Meis() As gtypFK14Zeirit
        '課税区分別の税率管理単位に含まれる税率
        ' （課税区分情報については、明細テーブルの情報かつ施行日降順に取得されます。）
    End Structure
    Public Structure gtypFK14Zeirit
        Public SEKOU As String '該当する税率の施行年月日
        Public END_YMD As String '有効期限
        Public ZEIRIT As Integer  '該当する税率（小数点以下第２位までの税率情報が取得されます）
        Public TIHOURT As Integer  '該当する地方消費税率
    End Structure

    Private Const C_MSGBOX_TITLE As String = "課税区分情報取得"

    ''' <summary>
    ''' 課税区分マスタ(M01_KAZEI_HD, M01_KAZEI_BD)を結合して情報を取得します
    ''' </summary>
    ''' <param name="PO_Kazei">情報を取得する構造体</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>処理成否コード。正常終了なら 0、データなしなら 15、エラーなら -255 が返されます</returns>
    Public Function FK14_SetKazeiInfo(ByRef PO_Kazei() As gtypFK14Kazei, _
                                ByRef PO_ErrMsg As String) As Integer

        ' Builds the array by walking the sorted rows and opening a new element whenever the
        ' trimmed code changes.
        Const C_PROC_NAME As String = "FK14_SetKazeiInfo"
        Dim intFnc_RetCD As Integer = -255
        Dim enmSqlErr As Com01Def.Com01Err
        Dim strSQL As String
        Dim dst As DataSet = Nothing

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim strKazei As String = ""

        Try
            PO_ErrMsg = ""
            PO_Kazei = Nothing

            k = -1

            strSQL = ""
            strSQL &= "SELECT"
            strSQL &= " KH.*,"
            strSQL &= " BD.MinSEKOU, "
            strSQL &= " KB.SEKOU, KB.END_YMD, KB.ZEIRIT, KB.TIHOURT "
            strSQL &= "FROM"
            strSQL &= " M01_KAZEI_HD AS KH "
            ' The INNER JOIN drops headers with no detail rows, so every element built below has
            ' at least one Meis entry. The derived table BD adds each code's earliest SEKOU to
            ' every row as MinSEKOU.
            strSQL &= "  INNER JOIN M01_KAZEI_BD AS KB"
            strSQL &= "   ON (KH.KAZEI = KB.KAZEI) "
            strSQL &= "LEFT JOIN "
            strSQL &= "(SELECT "
            strSQL &= "  KAZEI, "
            strSQL &= "  MIN(SEKOU) AS MinSEKOU "
            strSQL &= " FROM "
            strSQL &= "  M01_KAZEI_BD "
            strSQL &= " GROUP BY "
            strSQL &= " KAZEI) AS BD ON "
            strSQL &= "KH.KAZEI = BD.KAZEI "
            strSQL &= "WHERE"
            strSQL &= " KH.SIKBN = 1 "


            strSQL &= "ORDER BY"
            ' Sorting by KAZEI keeps each code's rows together for the grouping loop, and SEKOU
            ' DESC puts the newest rate at Meis(0).
            strSQL &= " KH.KAZEI ASC, KB.SEKOU DESC "

            dst = New DataSet()

            enmSqlErr = gcnnMain.ExecuteAdapter(strSQL, dst, "")

            If enmSqlErr <> 0 Then

                If enmSqlErr = Com01Def.Com01Err.Inv Then

                    ' Inv maps to the no-data code 15; in both failure cases PO_Kazei stays
                    ' Nothing.
                    intFnc_RetCD = 15

                Else

                    PO_ErrMsg = "課税区分マスタの読み込みに失敗しました。"

                End If

            Else

                'データを取得

                For i = 0 To dst.Tables(0).Rows.Count - 1

                    ' strKazei starts empty and k at -1, so the first row opens element 0. For
                    ' example, rows A/newer, A/older and B give PO_Kazei(0) with two Meis and
                    ' PO_Kazei(1) with one.
                    If Trim(CType(dst.Tables(0).Rows(i).Item("KAZEI"), String)) <> strKazei Then

                        k += 1
                        ' j is reset for each new code so that each element's Meis starts at index
                        ' 0.
                        j = -1

                        ReDim Preserve PO_Kazei(k)

                        With PO_Kazei(k)

                            .KAZEI = Trim(CType(dst.Tables(0).Rows(i).Item("KAZEI"), String))
                            .ZEIBUN = CType(dst.Tables(0).Rows(i).Item("ZEIBUN"), Integer)
                            .KAZEI_NM = Trim(CType(dst.Tables(0).Rows(i).Item("KAZEI_NM"), String))
                            .KAZEI_RM = Trim(CType(dst.Tables(0).Rows(i).Item("KAZEI_RM"), String))
                            .ZEIRIT_KBN = CType(dst.Tables(0).Rows(i).Item("ZEIRIT_KBN"), FKDef.genmZeiRitKbn)
                            .SIYO_KBN = CType(dst.Tables(0).Rows(i).Item("SIYO_KBN"), FKDef.genmSiyoKbn)
                            .MinSEKOU = CType(dst.Tables(0).Rows(i).Item("MinSEKOU"), String)
                            .HUKBN = CType(dst.Tables(0).Rows(i).Item("HUKBN"), Integer)

                            .Meis = Nothing

                            strKazei = Trim(CType(dst.Tables(0).Rows(i).Item("KAZEI"), String))

                        End With

                    End If

                    ' Every row, including the one that opened a group, appends one rate to the
                    ' current element's Meis.
                    j += 1
                    ReDim Preserve PO_Kazei(k).Meis(j)

                    With PO_Kazei(k).Meis(j)

                        .SEKOU = Trim(CType(dst.Tables(0).Rows(i).Item("SEKOU"), String))
                        .END_YMD = Trim(CType(dst.Tables(0).Rows(i).Item("END_YMD"), String))
                        .ZEIRIT = CType(dst.Tables(0).Rows(i).Item("ZEIRIT"), Integer)
                        .TIHOURT = CType(dst.Tables(0).Rows(i).Item("TIHOURT"), Integer)

                    End With

                Next

                dst.Dispose()
                dst = Nothing

                intFnc_RetCD = 0

            End If

        Catch ex As Exception

            Dim st As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name

        Finally

            Try

                If dst IsNot Nothing Then
                    dst.Dispose()
                End If

                ' Any nonzero result clears the output, so a caller never receives a partly filled
                ' array after a failure inside the loop.
                If intFnc_RetCD <> 0 Then
                    PO_Kazei = Nothing
                End If

            Catch ex As Exception
            End Try

        End Try

        Return intFnc_RetCD

    End Function

    ''' <summary>
    ''' 課税区分の税率を取得する
    ''' </summary>
    ''' <param name="PI_Kazei">読み込んだ課税区分マスタ(M01_KAZEI_HD)の配列を指定</param>
    ''' <param name="PI_KazeiCd">課税区分コードを指定</param>
    ''' <param name="PI_DenYmd">伝票日付を指定</param>
    ''' <returns>指定した課税区分の税率を返す</returns>
    ''' <remarks>指定された日付(PI_DenYmd)が""の場合、
    ''' その課税区分に属する明細(M01_KAZEI_BD)の内、施行日が最も新しい税率を返す</remarks>
    Public Function FK14_GetZeirit(ByRef PI_Kazei() As gtypFK14Kazei, ByVal PI_KazeiCd As String, ByVal PI_DenYmd As String) As Integer

        Dim intFnc_RetCD As Integer = 0
        Dim strErrMsg As String = ""

        Try

            PI_KazeiCd = Trim(PI_KazeiCd)
            PI_DenYmd = Trim(PI_DenYmd)

            ' If PI_Kazei is Nothing, Length throws, the message box below reports it, and 0 is
            ' returned; 0 is also returned when no code matches.
            For H As Integer = 0 To PI_Kazei.Length - 1

                If PI_Kazei(H).KAZEI = PI_KazeiCd Then

                    If PI_DenYmd = "" Then

                        ' A blank date takes Meis(0), which is the newest rate given the load
                        ' order.
                        intFnc_RetCD = PI_Kazei(H).Meis(0).ZEIRIT
                        Exit For

                    Else
                        For M As Integer = 0 To PI_Kazei(H).Meis.Length - 1

                            ' Scanning newest first, the first SEKOU not after the slip date is
                            ' the rate in force on that date. With SEKOU values S2 > S1 and a date
                            ' between them, S2 is skipped and S1's rate is returned. Dates compare
                            ' as strings, so both need the same fixed-width form, and a date
                            ' earlier than every SEKOU leaves 0.
                            If PI_Kazei(H).Meis(M).SEKOU <= PI_DenYmd Then

                                intFnc_RetCD = PI_Kazei(H).Meis(M).ZEIRIT
                                Exit For

                            End If

                        Next

                    End If

                End If

            Next

            Exit Try

        Catch ex As Exception

            Dim st As StackFrame = (New StackTrace()).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name

        Finally

            ' Errors are shown to the user here because this function has no message out
            ' parameter; the caller still receives 0.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intFnc_RetCD

    End Function


End Module
