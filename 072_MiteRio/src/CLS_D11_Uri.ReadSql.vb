Partial Public Class CLS_D11_Uri
    ''' <summary>
    ''' SQL文の作成
    ''' </summary>
    ''' <returns>作成したSQL文</returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead(Optional ByVal PI_GetHdOnly As Boolean = False) As String
        ' The single StringBuilder is used three times in turn: first for the D11 header
        ' conditions, then for the conditions on joined master tables, then for the full SELECT
        ' statement. Setting Length = 0 clears it between uses, so each finished piece must be
        ' copied out with ToString before the next reset.
        Dim SQL_Daicyo As New System.Text.StringBuilder
        Dim SQL_Joken_Daicyo As String
        Dim SQL_Joken_Bugen As String


        ' Each optional filter is appended with a trailing AND. A zero, empty or -1 filter field
        ' means no condition and is skipped. The fixed KAISYA_CD comparison added last closes the
        ' chain, so the fragment is valid even when no filter is set.
        SQL_Daicyo.Length = 0

        ' Zero marks an open bound, so a bound of exactly 0 cannot be requested. For example,
        ' DataNo_Fr = 100 and DataNo_To = 0 yields only DATA_NO >= 100.
        If Me.m_Joken.DataNo_Fr <> 0 Then
            SQL_Daicyo.AppendLine(" D11.DATA_NO >= " & Me.m_Joken.DataNo_Fr & " AND ")
        End If
        If Me.m_Joken.DataNo_To <> 0 Then
            SQL_Daicyo.AppendLine(" D11.DATA_NO <= " & Me.m_Joken.DataNo_To & " AND ")
        End If

        If Me.m_Joken.DenNo_Fr <> "" Then
            ' Numeric text is emitted unquoted through CInt, and any other text becomes a quoted,
            ' escaped string literal. For example, "00123" becomes 123 while "A12" becomes 'A12'.
            ' CInt raises OverflowException for numeric text outside the Int32 range, and rounds a
            ' decimal such as "1.5" to 2.
            If IsNumeric(Me.m_Joken.DenNo_Fr) Then
                SQL_Daicyo.AppendLine(" D11.DEN_NO >= " & CInt(Me.m_Joken.DenNo_Fr) & " AND ")
            Else
                SQL_Daicyo.AppendLine(" D11.DEN_NO >= '" & EscapeSqlLiteral(Me.m_Joken.DenNo_Fr) & "' AND ")
            End If
        End If

        If Me.m_Joken.DenNo_To <> "" Then
            If IsNumeric(Me.m_Joken.DenNo_To) Then
                SQL_Daicyo.AppendLine(" D11.DEN_NO <= " & CInt(Me.m_Joken.DenNo_To) & " AND ")
            Else
                SQL_Daicyo.AppendLine(" D11.DEN_NO <= '" & EscapeSqlLiteral(Me.m_Joken.DenNo_To) & "' AND ")
            End If
        End If

        ' A GenkakeFl of 0 means no filter, so only non-zero values are matched exactly.
        If Me.m_Joken.GenkakeFl <> 0 Then
            SQL_Daicyo.AppendLine(" D11.GENKAKE_FL = " & CInt(Me.m_Joken.GenkakeFl) & " AND ")
        End If

        If Me.m_Joken.JDataNo_Fr <> 0 Then
            SQL_Daicyo.AppendLine(" D11.JDATA_NO >= " & Me.m_Joken.JDataNo_Fr & " AND ")
        End If
        If Me.m_Joken.JDataNo_To <> 0 Then
            SQL_Daicyo.AppendLine(" D11.JDATA_NO <= " & Me.m_Joken.JDataNo_To & " AND ")
        End If

        If Me.m_Joken.JyuNo_Fr <> "" Then
            ' The value is trimmed and left-padded with spaces to nine characters, so a string
            ' comparison orders shorter numbers first. For example, "123" becomes six spaces plus
            ' "123", which sorts below "    45678" because a space sorts before any digit. Input
            ' longer than nine characters is left unpadded.
            SQL_Daicyo.AppendLine(" D11.JYU_NO >= '" & EscapeSqlLiteral(Me.m_Joken.JyuNo_Fr.Trim.PadLeft(9)) & "' AND ")
        End If
        ' A blank JYU_NO sorts below any padded value. A lower bound therefore already drops
        ' blanks, but an upper bound alone would let them through, so the extra RTRIM test is
        ' added only with the upper bound.
        If Me.m_Joken.JyuNo_To <> "" Then
            'JyuNo_Toが指定なしでない場合のみ
            '     “And RTRIM(D11.JYU_NO) <> ''		--FK09～10拡張分”を追加する
            SQL_Daicyo.AppendLine(" RTRIM(D11.JYU_NO) <> '' AND ")
            SQL_Daicyo.AppendLine(" D11.JYU_NO <= '" & EscapeSqlLiteral(Me.m_Joken.JyuNo_To.Trim.PadLeft(9)) & "' AND ")
        End If

        ' A non-zero shipment data number is matched exactly.
        If Me.m_Joken.SyukkaDataNo <> 0 Then
            SQL_Daicyo.AppendLine(" D11.SYUKKA_DATA_NO = " & Me.m_Joken.SyukkaDataNo & " AND ")
        End If

        ' When HenkYmdIsNasi is set, only blank HENK_YMD rows are searched and HenkYmd is ignored.
        ' Otherwise HenkYmd is trimmed only for the emptiness test and is sent untrimmed in the
        ' comparison.
        If Me.m_Joken.HenkYmdIsNasi = True Then
            SQL_Daicyo.AppendLine(" RTRIM(D11.HENK_YMD) = '' AND ")
        Else
            'NULLでない場合に指定
            If Me.m_Joken.HenkYmd.Trim <> "" Then
                SQL_Daicyo.AppendLine(" D11.HENK_YMD = '" & EscapeSqlLiteral(Me.m_Joken.HenkYmd) & "' AND ")
            End If
        End If

        If Me.m_Joken.KensyuDataNo <> 0 Then
            SQL_Daicyo.AppendLine(" D11.KENSYU_DATA_NO = " & Me.m_Joken.KensyuDataNo & " AND ")
        End If
        ' These bounds use the D53 alias, which is LEFT JOINed. A bound here therefore drops
        ' header rows without a matching inspection header, because a comparison against NULL is
        ' not true.
        If Me.m_Joken.KensyuNo_Fr <> 0 Then
            SQL_Daicyo.AppendLine(" D53.KENSYU_NO >= " & Me.m_Joken.KensyuNo_Fr & " AND ")
        End If
        If Me.m_Joken.KensyuNo_To <> 0 Then
            SQL_Daicyo.AppendLine(" D53.KENSYU_NO <= " & Me.m_Joken.KensyuNo_To & " AND ")
        End If
        ' This is ANDed with the other conditions. Combining it with a non-zero KensyuDataNo, for
        ' example 5, asks for KENSYU_DATA_NO = 5 and = 0 together and returns no rows.
        If Me.m_Joken.blnNotKensyu Then
            SQL_Daicyo.AppendLine(" D11.KENSYU_DATA_NO = 0 AND ")
        End If

        If Me.m_Joken.SeibiUriDataNo <> 0 Then
            SQL_Daicyo.AppendLine(" D11.SEIBIURI_DATA_NO = " & Me.m_Joken.SeibiUriDataNo & " AND ")
        End If
        ' The SEIBIURI_NO range works like the KENSYU_NO range above, but through the LEFT JOINed
        ' D57 header.
        If Me.m_Joken.SeibiUriNo_Fr <> 0 Then
            SQL_Daicyo.AppendLine(" D57.SEIBIURI_NO >= " & Me.m_Joken.SeibiUriNo_Fr & " AND ")
        End If
        If Me.m_Joken.SeibiUriNo_To <> 0 Then
            SQL_Daicyo.AppendLine(" D57.SEIBIURI_NO <= " & Me.m_Joken.SeibiUriNo_To & " AND ")
        End If
        If Me.m_Joken.blnNotSeibiUri Then
            SQL_Daicyo.AppendLine(" D11.SEIBIURI_DATA_NO = 0 AND ")
        End If

        ' Text containing a comma is placed verbatim inside IN (...), so the caller must pass
        ' ready-quoted, comma-separated literals such as "'A01','A02'". Text without a comma
        ' becomes one escaped equality test.
        If Me.m_Joken.SeqskCd <> "" Then
            Dim where_in As Boolean = Me.m_Joken.SeqskCd.IndexOf(",") >= 0

            If where_in Then
                SQL_Daicyo.AppendLine(" D11.SEQSK_CD IN (" & Me.m_Joken.SeqskCd & ") AND ")
            Else
                SQL_Daicyo.AppendLine(" D11.SEQSK_CD = '" & EscapeSqlLiteral(Me.m_Joken.SeqskCd) & "' AND ")
            End If
        End If

        ' SeqskCd_csv always goes verbatim into an IN list. When SeqskCd is also set, both
        ' conditions apply and only codes present in both survive.
        If Me.m_Joken.SeqskCd_csv <> "" Then
            SQL_Daicyo.AppendLine(" D11.SEQSK_CD IN (" & Me.m_Joken.SeqskCd_csv & ") AND ")
        End If

        ' A comma turns the From value into an IN list instead of a lower bound, and the To value
        ' below follows the same rule. Two lists given together therefore intersect, and a list
        ' combined with a plain bound filters within that list.
        If Me.m_Joken.TokskCd_Fr <> "" Then
            Dim where_in As Boolean = Me.m_Joken.TokskCd_Fr.IndexOf(",") >= 0

            If where_in Then
                SQL_Daicyo.AppendLine(" D11.TOKSK_CD IN (" & Me.m_Joken.TokskCd_Fr & ") AND ")
            Else
                SQL_Daicyo.AppendLine(" D11.TOKSK_CD >= '" & EscapeSqlLiteral(Me.m_Joken.TokskCd_Fr) & "' AND ")
            End If
        End If

        If Me.m_Joken.TokskCd_To <> "" Then
            Dim where_in As Boolean = Me.m_Joken.TokskCd_To.IndexOf(",") >= 0

            If where_in Then
                SQL_Daicyo.AppendLine(" D11.TOKSK_CD IN (" & Me.m_Joken.TokskCd_To & ") AND ")
            Else
                SQL_Daicyo.AppendLine(" D11.TOKSK_CD <= '" & EscapeSqlLiteral(Me.m_Joken.TokskCd_To) & "' AND ")
            End If
        End If

        'GenbaCd_IsNasi がONの場合、 GenbaCd_Fr, GenbaCd_To に関わらず、NULL検索のみを行う。
        If Me.m_Joken.GenbaCd_IsNasi Then
            SQL_Daicyo.AppendLine(" RTRIM(D11.GENBA_CD) = '' AND ")
        Else
            ' The GENBA_CD bounds follow the same comma-means-IN-list rule as TOKSK_CD, but only
            ' when the blank-site search is off.
            If Me.m_Joken.GenbaCd_Fr <> "" Then
                Dim where_in As Boolean = Me.m_Joken.GenbaCd_Fr.IndexOf(",") >= 0

                If where_in Then
                    SQL_Daicyo.AppendLine(" D11.GENBA_CD IN (" & Me.m_Joken.GenbaCd_Fr & ") AND ")
                Else
                    SQL_Daicyo.AppendLine(" D11.GENBA_CD >= '" & EscapeSqlLiteral(Me.m_Joken.GenbaCd_Fr) & "' AND ")
                End If
            End If
            If Me.m_Joken.GenbaCd_To <> "" Then
                Dim where_in As Boolean = Me.m_Joken.GenbaCd_To.IndexOf(",") >= 0

                If where_in Then
                    SQL_Daicyo.AppendLine(" D11.GENBA_CD IN (" & Me.m_Joken.GenbaCd_To & ") AND ")
                Else
                    SQL_Daicyo.AppendLine(" D11.GENBA_CD <= '" & EscapeSqlLiteral(Me.m_Joken.GenbaCd_To) & "' AND ")
                End If
            End If
        End If

        ' The trimmed text is matched as a substring of either site name line. Only quotes are
        ' escaped, so % or _ typed by the user keep their LIKE wildcard meaning.
        If Trim(Me.m_Joken.GenbaNm_Like) <> "" Then
            SQL_Daicyo.AppendLine(" (D11.GENBA_NM1 LIKE '%" & EscapeSqlLiteral(Trim(Me.m_Joken.GenbaNm_Like)) & "%' OR D11.GENBA_NM2 LIKE '%" & EscapeSqlLiteral(Trim(Me.m_Joken.GenbaNm_Like)) & "%') AND ")
        End If

        ' CInt only formats the constant here. The condition compares DEN_NO against the quoted
        ' text of that number and excludes matching rows.
        If Me.m_Joken.Ikkatuzei_Jogai Then
            SQL_Daicyo.AppendLine(" D11.DEN_NO <> '" & CInt(999999999) & "' AND ")
        End If

        If Me.m_Joken.TanCd <> "" Then
            SQL_Daicyo.AppendLine(" D11.TAN_CD = '" & EscapeSqlLiteral(Me.m_Joken.TanCd) & "' AND ")
        End If

        If Me.m_Joken.JigyouCd <> "" Then
            SQL_Daicyo.AppendLine(" D11.JIGYOU_CD = '" & EscapeSqlLiteral(Me.m_Joken.JigyouCd) & "' AND ")
        End If

        ' Dates are compared as strings, so a range works only when the input uses the same
        ' fixed-width format as the stored column.
        If Me.m_Joken.DenYmd_Fr <> "" Then
            SQL_Daicyo.AppendLine(" D11.DEN_YMD >= '" & EscapeSqlLiteral(Me.m_Joken.DenYmd_Fr) & "' AND ")
        End If
        If Me.m_Joken.DenYmd_To <> "" Then
            SQL_Daicyo.AppendLine(" D11.DEN_YMD <= '" & EscapeSqlLiteral(Me.m_Joken.DenYmd_To) & "' AND ")
        End If

        ' Each closing-date input is passed through Com06.Com06_DDto99 before escaping. From/To
        ' give an inclusive range, Ato gives a strictly-later condition, and Jogai excludes one
        ' value. All the conditions that are set are ANDed.
        If Me.m_Joken.SimeYmdInit_Fr <> "" Then
            SQL_Daicyo.AppendLine(" D11.SIME_YMD_INIT >= '" & EscapeSqlLiteral(Com06.Com06_DDto99(Me.m_Joken.SimeYmdInit_Fr)) & "' AND ")
        End If
        If Me.m_Joken.SimeYmdInit_To <> "" Then
            SQL_Daicyo.AppendLine(" D11.SIME_YMD_INIT <= '" & EscapeSqlLiteral(Com06.Com06_DDto99(Me.m_Joken.SimeYmdInit_To)) & "' AND ")
        End If
        If Me.m_Joken.SimeYmdInit_Ato <> "" Then
            SQL_Daicyo.AppendLine(" D11.SIME_YMD_INIT > '" & EscapeSqlLiteral(Com06.Com06_DDto99(Me.m_Joken.SimeYmdInit_Ato)) & "' AND ")
        End If
        If Me.m_Joken.SimeYmdInit_Jogai <> "" Then
            SQL_Daicyo.AppendLine(" D11.SIME_YMD_INIT <> '" & EscapeSqlLiteral(Com06.Com06_DDto99(Me.m_Joken.SimeYmdInit_Jogai)) & "' AND ")
        End If

        If Me.m_Joken.AraiKessanSetlYmd <> "" Then
            SQL_Daicyo.AppendLine(" D11.ARAI_KESSAN_SETL_YMD = '" & EscapeSqlLiteral(Com06.Com06_DDto99(Me.m_Joken.AraiKessanSetlYmd)) & "' AND ")
        End If

        ' These flags use -1 rather than 0 for no filter, because 0 is itself a value a caller may
        ' need to match.
        If Me.m_Joken.KeijoFl <> -1 Then
            SQL_Daicyo.AppendLine(" D11.KEIJO_FL = " & Me.m_Joken.KeijoFl & " AND ")
        End If

        If Me.m_Joken.KeizokuFl <> -1 Then
            SQL_Daicyo.AppendLine(" D11.KEIZOKU_FL = " & Me.m_Joken.KeizokuFl & " AND ")
        End If

        If Me.m_Joken.KeizokuInitFl <> -1 Then
            SQL_Daicyo.AppendLine(" D11.KEIZOKU_INIT_FL = " & Me.m_Joken.KeizokuInitFl & " AND ")
        End If

        If Me.m_Joken.TokskKessanFl <> -1 Then
            SQL_Daicyo.AppendLine(" D11.TOKSK_KESSAN_FL = " & Me.m_Joken.TokskKessanFl & " AND ")
        End If

        If Me.m_Joken.ImportFl <> -1 Then
            SQL_Daicyo.AppendLine(" D11.IMPORT_FL = " & Me.m_Joken.ImportFl & " AND ")
        End If

        If Me.m_Joken.Trk_Ymd_Fr <> "" Then
            SQL_Daicyo.AppendLine(" D11.TRK_YMD >= '" & EscapeSqlLiteral(Me.m_Joken.Trk_Ymd_Fr) & "' AND ")
        End If
        If Me.m_Joken.Trk_Ymd_To <> "" Then
            SQL_Daicyo.AppendLine(" D11.TRK_YMD <= '" & EscapeSqlLiteral(Me.m_Joken.Trk_Ymd_To) & "' AND ")
        End If

        ' INPMAN is matched exactly against the escaped input-person code.
        If Me.m_Joken.Inpman <> "" Then
            SQL_Daicyo.AppendLine(" D11.INPMAN = '" & EscapeSqlLiteral(Me.m_Joken.Inpman) & "' AND ")
        End If

        '------------------------------------------------------------
        'D11_URI_HD 部分の条件設定SQL
        SQL_Daicyo.AppendLine(" D11.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        ' The fragment ends with the KAISYA_CD test and no trailing AND, so it is always a
        ' complete predicate. It is kept as a string because it is inserted twice: inside the
        ' D08_G subquery and in the main WHERE.
        SQL_Joken_Daicyo = SQL_Daicyo.ToString

        '-----------------------------------------
        '-- M32_TOKSK, M62_HIN_SYU 用の条件指定 --
        '-----------------------------------------
        SQL_Daicyo.Length = 0
        ' These conditions reference M32, M62 or M32-dependent columns, which the D08_G subquery
        ' does not join. They are therefore built separately and used only in the main WHERE. Each
        ' ends with AND, so they must come before the header fragment.
        With Me.m_Joken
            ' A row passes when M32.SEIQ_FL is 0, or when SEIQ_FL is not 1 and SEIQ_SIM_YMD is
            ' earlier than the converted SimeYmdInit_Fr. Headers with no M32 match have NULL
            ' SEIQ_FL and drop out.
            If .TokskSeiq_Jogai Then
                '得意先データ選択オプション・取引先Ｍ．請求レコード ＝ 通常 or (請求レコード = 締単位 and 請求更新年月日 < 請求日付(From))
                SQL_Daicyo.AppendLine("( M32.SEIQ_FL = " & 0 & " OR ")
                SQL_Daicyo.AppendLine("( M32.SEIQ_FL <> " & 1 & " AND ")
                SQL_Daicyo.AppendLine(" M32.SEIQ_SIM_YMD < '" & EscapeSqlLiteral(Com06.Com06_DDto99(.SimeYmdInit_Fr)) & "' )) AND ")
            End If

            'HDのみを取得する場合、品種分類による抽出は行わない(2022/03/09 #2163)
            If Not PI_GetHdOnly AndAlso .HinSyuBnr_Jogai <> "" Then
                ' M62 is joined only in detail mode, so this condition must stay behind the
                ' PI_GetHdOnly check. HinSyuBnr_Jogai is inserted verbatim as an IN list.
                SQL_Daicyo.AppendLine(" M62.HIN_SYU_BNR NOT IN (" & .HinSyuBnr_Jogai & ") AND ")
            End If

            ' Each header's DEN_YMD is compared against its own customer's SEIQ_KAKUTEI_YMD.
            ' Headers without an M32 match fail the comparison and are excluded.
            If .DenYmd_SeqKakuteiYmd_Ato = True Then
                'D11.DEN_YMD >= .SeqKakuteiYmd(From) and D11.DEN_YMD > M32.SEIQ_KAKUTEI_YMD
                SQL_Daicyo.AppendLine(" D11.DEN_YMD > M32.SEIQ_KAKUTEI_YMD AND ")
            End If
        End With
        SQL_Joken_Bugen = SQL_Daicyo.ToString

        SQL_Daicyo.Length = 0

        ' The header columns are always selected. Detail and lookup columns are added only when
        ' PI_GetHdOnly is False.
        SQL_Daicyo.AppendLine("SELECT ")

        SQL_Daicyo.AppendLine(" D11.KAISYA_CD, ")
        SQL_Daicyo.AppendLine(" D11.DATA_NO, ")
        SQL_Daicyo.AppendLine(" D11.DEN_NO, ")
        SQL_Daicyo.AppendLine(" D11.JDATA_NO, ")
        SQL_Daicyo.AppendLine(" D11.JYU_NO, ")
        SQL_Daicyo.AppendLine(" D11.SETL_YMD, ")
        SQL_Daicyo.AppendLine(" D11.MON_SIMYMD, ")
        SQL_Daicyo.AppendLine(" D11.DEN_YMD, ")
        SQL_Daicyo.AppendLine(" D11.SIME_YMD, ")
        SQL_Daicyo.AppendLine(" D11.SIME_YMD_INIT, ")
        SQL_Daicyo.AppendLine(" D11.KEIJO_FL, ")
        SQL_Daicyo.AppendLine(" D11.SEQSK_CD, ")
        SQL_Daicyo.AppendLine(" D11.TOKSK_CD, ")
        SQL_Daicyo.AppendLine(" D11.TOKSK_NM1, ")
        SQL_Daicyo.AppendLine(" D11.TOKSK_NM2, ")
        SQL_Daicyo.AppendLine(" D11.GENBA_CD, ")
        SQL_Daicyo.AppendLine(" D11.GENBA_NM1, ")
        SQL_Daicyo.AppendLine(" D11.GENBA_NM2, ")
        SQL_Daicyo.AppendLine(" D11.POST_NO, ")
        SQL_Daicyo.AppendLine(" D11.ADR1, ")
        SQL_Daicyo.AppendLine(" D11.ADR2, ")
        SQL_Daicyo.AppendLine(" D11.TELNO, ")
        SQL_Daicyo.AppendLine(" D11.GOTANTOU, ")
        SQL_Daicyo.AppendLine(" D11.GENKAKE_FL, ")
        SQL_Daicyo.AppendLine(" D11.TAX_PROC_FL, ")
        SQL_Daicyo.AppendLine(" D11.START_YMD, ")
        SQL_Daicyo.AppendLine(" D11.HAIT_YMD, ")
        SQL_Daicyo.AppendLine(" D11.HAIT_TIME, ")
        SQL_Daicyo.AppendLine(" D11.HENK_YMD, ")
        SQL_Daicyo.AppendLine(" D11.KENSYU_DATA_NO, ")
        SQL_Daicyo.AppendLine(" D11.SEIBIURI_DATA_NO, ")
        'QAXXX 消費税対応 20131113 UPD S
        SQL_Daicyo.AppendLine(" D11.KEIZOKU_FL, ")
        SQL_Daicyo.AppendLine(" D11.KEIZOKU_INIT_FL, ")
        'QAXXX 消費税対応 20131113 UPD E
        SQL_Daicyo.AppendLine(" D11.TOKSK_TNO, ")
        SQL_Daicyo.AppendLine(" D11.TAN_CD, ")
        SQL_Daicyo.AppendLine(" D11.BUKA_CD, ")
        SQL_Daicyo.AppendLine(" D11.JIGYOU_CD, ")
        SQL_Daicyo.AppendLine(" D11.KENMEI, ")
        SQL_Daicyo.AppendLine(" D11.TEKI_CD, ")
        SQL_Daicyo.AppendLine(" D11.TEKI_NM, ")
        SQL_Daicyo.AppendLine(" D11.MEMO, ")
        SQL_Daicyo.AppendLine(" D11.CHECK_FL, ")
        SQL_Daicyo.AppendLine(" D11.DEN_FL, ")
        SQL_Daicyo.AppendLine(" D11.TOKSK_KESSAN_FL, ")
        SQL_Daicyo.AppendLine(" D11.KESSAN_SETL_YMD, ")
        SQL_Daicyo.AppendLine(" D11.ARAI_KESSAN_SETL_YMD, ")
        SQL_Daicyo.AppendLine(" D11.TENSO_FL, ")
        SQL_Daicyo.AppendLine(" D11.SEIQ_FL, ")
        SQL_Daicyo.AppendLine(" D11.IMPORT_FL, ")
        SQL_Daicyo.AppendLine(" D11.TRK_YMD, ")
        SQL_Daicyo.AppendLine(" D11.MNT_YMD, ")
        SQL_Daicyo.AppendLine(" D11.CHG_YMD, ")
        SQL_Daicyo.AppendLine(" D11.INPMAN, ")
        SQL_Daicyo.AppendLine(" D11.CNTER, ")

        ' D12 columns that share a name with a D11 column are given a Bd_ alias, so both values
        ' stay distinct in the result set.
        If Not PI_GetHdOnly Then
            SQL_Daicyo.AppendLine(" D12.MEI_SEQ, ")
            SQL_Daicyo.AppendLine(" D12.LINE_NO, ")
            SQL_Daicyo.AppendLine(" D12.GYO_SYU_FL, ")
            SQL_Daicyo.AppendLine(" D12.DENKU_CD, ")
            SQL_Daicyo.AppendLine(" D12.JDATA_NO AS Bd_JDATA_NO, ")
            SQL_Daicyo.AppendLine(" D12.JYU_NO AS Bd_JYU_NO, ")
            SQL_Daicyo.AppendLine(" D12.JMEI_SEQ AS Bd_JMEI_SEQ, ")
            SQL_Daicyo.AppendLine(" D12.SYUKKA_DATA_NO AS Bd_SYUKKA_DATA_NO, ")
            SQL_Daicyo.AppendLine(" D12.HENK_YMD AS Bd_HENK_YMD, ")
            SQL_Daicyo.AppendLine(" D12.HENK_DATA_NO AS Bd_HENK_DATA_NO, ")
            SQL_Daicyo.AppendLine(" D12.KENSYU_DATA_NO AS Bd_KENSYU_DATA_NO, ")
            SQL_Daicyo.AppendLine(" D12.KENSYU_MEI_SEQ AS KENSYU_MEI_SEQ, ")
            SQL_Daicyo.AppendLine(" D12.SEIBIURI_DATA_NO AS Bd_SEIBIURI_DATA_NO, ")
            SQL_Daicyo.AppendLine(" D12.SEIBIURI_MEI_SEQ AS SEIBIURI_MEI_SEQ, ")
            SQL_Daicyo.AppendLine(" D12.SEIBIURI_LINE_NO AS SEIBIURI_LINE_NO, ")
            SQL_Daicyo.AppendLine(" D12.KEIZOKU_FL AS Bd_KEIZOKU_FL, ")
            SQL_Daicyo.AppendLine(" D12.SEIBI_FL, ")
            SQL_Daicyo.AppendLine(" D12.SOUKO_CD, ")
            SQL_Daicyo.AppendLine(" D12.HIN_CD, ")
            SQL_Daicyo.AppendLine(" D12.HIN_NM1, ")
            SQL_Daicyo.AppendLine(" D12.KIKAKU, ")
            SQL_Daicyo.AppendLine(" D12.HIN_SYU_CD, ")
            SQL_Daicyo.AppendLine(" D12.KAZEI_CD, ")
            SQL_Daicyo.AppendLine(" D12.ZEIRIT, ")
            SQL_Daicyo.AppendLine(" D12.SUR, ")
            SQL_Daicyo.AppendLine(" D12.TANI_NM, ")
            SQL_Daicyo.AppendLine(" D12.TUKISU, ")
            SQL_Daicyo.AppendLine(" D12.NISSU, ")
            'QAXXX 消費税対応 20131113 UPD S
            SQL_Daicyo.AppendLine(" D12.KADOU_NISSU, ")
            SQL_Daicyo.AppendLine(" D12.HOSYO_TEKIYOU_NISSU, ")
            SQL_Daicyo.AppendLine(" D12.HOSYO_NISSU, ")
            SQL_Daicyo.AppendLine(" D12.IDLE_NISSU, ")
            SQL_Daicyo.AppendLine(" D12.IDLE_NOBE_NISSU, ")
            'QAXXX 消費税対応 20131113 UPD E
            SQL_Daicyo.AppendLine(" D12.TANKA, ")
            SQL_Daicyo.AppendLine(" D12.KIN, ")
            SQL_Daicyo.AppendLine(" D12.ZEIOFF, ")
            SQL_Daicyo.AppendLine(" D12.ZEI, ")
            SQL_Daicyo.AppendLine(" D12.IKKATUZEI, ")
            SQL_Daicyo.AppendLine(" D12.GENTANKA, ")
            SQL_Daicyo.AppendLine(" D12.GENKA, ")
            SQL_Daicyo.AppendLine(" D12.GEN_ZEIOFF, ")
            SQL_Daicyo.AppendLine(" D12.GEN_ZEI, ")
            SQL_Daicyo.AppendLine(" D12.HAIT_KBN, ")
            SQL_Daicyo.AppendLine(" D12.KIKAN_FROM, ")
            SQL_Daicyo.AppendLine(" D12.KIKAN_TO, ")
            SQL_Daicyo.AppendLine(" D12.BIKOU, ")
            SQL_Daicyo.AppendLine(" D12.SIRSK_CD, ")
            SQL_Daicyo.AppendLine(" D12.CHECK_MK, ")
            SQL_Daicyo.AppendLine(" D12.TRK_YMD AS Bd_TRK_YMD, ")
            SQL_Daicyo.AppendLine(" D12.MNT_YMD AS Bd_MNT_YMD, ")
            SQL_Daicyo.AppendLine(" D12.CHG_YMD AS Bd_CHG_YMD, ")
            SQL_Daicyo.AppendLine(" D12.INPMAN AS Bd_INPMAN, ")
            SQL_Daicyo.AppendLine(" D12.CNTER AS Bd_CNTER, ")

            ' ISNULL supplies '' or 0 when a LEFT JOINed lookup finds no row, so readers receive a
            ' value instead of DBNull. For the order header counter the default is -1, which marks
            ' that no D06_2 row was found.
            SQL_Daicyo.AppendLine(" ISNULL(C06.DENKU_RM, '') AS DENKU_RM, ")
            SQL_Daicyo.AppendLine(" ISNULL(M50.SOUKO_RM, '') AS SOUKO_RM, ")
            SQL_Daicyo.AppendLine(" ISNULL(M62.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            SQL_Daicyo.AppendLine(" ISNULL(M62.HIN_SYU_BNR, " & 0 & ") AS HIN_SYU_BNR, ")
            SQL_Daicyo.AppendLine(" ISNULL(M01.KAZEI_RM, '') AS KAZEI_RM, ")
            SQL_Daicyo.AppendLine(" ISNULL(M42.SIRSK_RM, '') AS SIRSK_RM, ")
            SQL_Daicyo.AppendLine(" ISNULL(D06_2.CNTER, -1) AS Bd_CNTER_Jyu, ")

            ' These order-line values come from D07, matched per detail line. A detail with no
            ' order line reads 0 for numbers and '' for text.
            SQL_Daicyo.AppendLine(" ISNULL(D07.LINE_NO, 0) AS Bd_JLINE_NO, ")
            SQL_Daicyo.AppendLine(" ISNULL(D07.HIN_SYU_CD, '') AS JyuHinSyuCd, ")
            SQL_Daicyo.AppendLine(" ISNULL(D07.SUR, 0) AS JyuSur, ")
            SQL_Daicyo.AppendLine(" ISNULL(D07.TANKA, 0) AS JyuTanka, ")
            SQL_Daicyo.AppendLine(" ISNULL(D07.KIN, 0) AS JyuKin, ")
            SQL_Daicyo.AppendLine(" ISNULL(D07.GENTANKA, 0) AS JyuGentanka, ")
            SQL_Daicyo.AppendLine(" ISNULL(D07.GENKA, 0) AS JyuGenka, ")
            SQL_Daicyo.AppendLine(" ISNULL(D07.HENK_KBN, '') AS JyuHenkKbn, ")
            SQL_Daicyo.AppendLine(" ISNULL(D07.TUKISU, 0) AS JyuTukisu, ")
            SQL_Daicyo.AppendLine(" ISNULL(D07.NISSU, 0) AS JyuNissu, ")
            SQL_Daicyo.AppendLine(" ISNULL(D07.BIKOU, '') AS JyuBikou, ")

            'QAXXX 消費税対応 20131113 UPD S
            SQL_Daicyo.AppendLine(" ISNULL(D07.SYUKKA_FL, " & 0 & ") AS SYUKKA_FL, ")
            ' SyukkaHosyoNissu and SyukkaIdleKbn come from the single shipment row named by
            ' D12.SYUKKA_DATA_NO. SyukkaCnt and SyukkaSur come from the aggregated D08_G subquery.
            SQL_Daicyo.AppendLine(" ISNULL(D08.HOSYO_NISSU, 0) AS SyukkaHosyoNissu, ")
            SQL_Daicyo.AppendLine(" ISNULL(D08.IDLE_VALID_FL, '') AS SyukkaIdleKbn, ")
            SQL_Daicyo.AppendLine(" ISNULL(D08_G.SyukkaCnt, 0) AS SyukkaCnt, ")
            SQL_Daicyo.AppendLine(" ISNULL(D08_G.SyukkaSur, 0) AS SyukkaSur, ")
            'QAXXX 消費税対応 20131113 UPD E

            SQL_Daicyo.AppendLine(" ISNULL(D54.HIN_CD, '') AS KensyuHinCd, ")
            ' KensyuHinNm comes from a second product-master alias joined through the inspection
            ' detail's HIN_CD, not through the sales line's own HIN_CD.
            SQL_Daicyo.AppendLine(" ISNULL(KEN_M52.HIN_NM, '') AS KensyuHinNm, ")
            SQL_Daicyo.AppendLine(" ISNULL(M52.JIGYOU_CD, '') AS Hin_JIGYOU_CD, ")
            SQL_Daicyo.AppendLine(" ISNULL(M52.KAZEI_URICD, '') AS Hin_KAZEI_URICD, ")
            SQL_Daicyo.AppendLine(" ISNULL(M52.KAZEI_SIRCD, '') AS Hin_KAZEI_SIRCD, ")
            SQL_Daicyo.AppendLine(" ISNULL(M52.JISYA_TASYA_FL, " & 0 & ") AS Hin_JISYA_TASYA_FL, ")
            SQL_Daicyo.AppendLine(" ISNULL(M52.HOSYO_NISSU, 0) AS Hin_HOSYO_NISSU, ")

            SQL_Daicyo.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI, 0) AS Hin_HGEN_TNK_NUKI, ")
            SQL_Daicyo.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI_RENT, 0) AS Hin_HGEN_TNK_NUKI_RENT, ")
            SQL_Daicyo.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI_HI, 0) AS Hin_HGEN_TNK_NUKI_HI, ")
            SQL_Daicyo.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI_TUKI, 0) AS Hin_HGEN_TNK_NUKI_TUKI, ")
            SQL_Daicyo.AppendLine(" ISNULL(M52.HURI_TNK_NUKI_KIHON, 0) AS Hin_HURI_TNK_NUKI_KIHON, ")
            SQL_Daicyo.AppendLine(" ISNULL(M52.MESSON_TNK_NUKI, 0) AS Hin_MESSON_TNK_NUKI, ")
            SQL_Daicyo.AppendLine(" ISNULL(M52.MESSON_GEN_TNK_NUKI, 0) AS Hin_MESSON_GEN_TNK_NUKI, ")
            SQL_Daicyo.AppendLine(" ISNULL(M52.TANI_JUR, 0) AS Hin_TANI_JUR, ")
            SQL_Daicyo.AppendLine(" ISNULL(M52.ZAIKO_YOUHI, " & 0 & ") AS Hin_ZAIKO_YOUHI, ")
            SQL_Daicyo.AppendLine(" ISNULL(M52.TANPIN_FL, 0) AS Hin_TANPIN_FL, ")
            SQL_Daicyo.AppendLine(" ISNULL(M52.GENKA_HOU, " & 0 & ") AS Hin_GENKA_HOU, ")


        End If

        ' These columns follow the conditional block. INPMAN_RM, the last one, has no trailing
        ' comma, so every column added inside the detail block must keep its own trailing comma.
        SQL_Daicyo.AppendLine(" ISNULL(D06.START_YMD, '') AS JyuStartYmd, ")
        SQL_Daicyo.AppendLine(" ISNULL(D06.HAIT_YMD, '') AS JyuHaitYmd, ")
        SQL_Daicyo.AppendLine(" ISNULL(D06.CNTER, -1) AS CNTER_Jyu, ")

        SQL_Daicyo.AppendLine(" ISNULL(D53.KENSYU_NO, 0) AS D53_KENSYU_NO, ")
        SQL_Daicyo.AppendLine(" ISNULL(D53.KENSYU_YMD, '') AS D53_KENSYU_YMD, ")

        SQL_Daicyo.AppendLine(" ISNULL(D57.SEIBIURI_NO, 0) AS D57_SEIBIURI_NO, ")
        SQL_Daicyo.AppendLine(" ISNULL(D57.URI_YMD, '') AS D57_URI_YMD, ")

        SQL_Daicyo.AppendLine(" ISNULL(M32.TOKSK_RM, '') AS M32_TOKSK_RM, ")
        'QAXXX 消費税対応 20131113 UPD S
        SQL_Daicyo.AppendLine(" ISNULL(M32.EIG_TNT_CD, '') AS M32_TAN_CD, ")
        SQL_Daicyo.AppendLine(" ISNULL(M32.KNG_HSU_FL, " & 0 & ") AS M32_KNG_HSU_FL, ")
        SQL_Daicyo.AppendLine(" ISNULL(M32.TAX_HSU_FL, " & 0 & ") AS M32_TAX_HSU_FL, ")
        SQL_Daicyo.AppendLine(" ISNULL(M32.SIME_TYPE, " & 0 & ") AS M32_SIME_TYPE, ")
        SQL_Daicyo.AppendLine(" ISNULL(M32.KAISYU_CD_TUDO, '') AS M32_KAISYU_CD_TUDO, ")

        'QAXXX 消費税対応 20131113 UPD E
        SQL_Daicyo.AppendLine(" ISNULL(M32.CNTER, -1) AS M32_CNTER, ")

        SQL_Daicyo.AppendLine(" ISNULL(M29.TAN_RM, '') AS TAN_RM, ")
        SQL_Daicyo.AppendLine(" ISNULL(M20.JIGYOU_RM, '') AS JIGYOU_RM, ")
        SQL_Daicyo.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")

        ' The INNER JOIN to D12 changes the row shape. Header-only mode returns one row per
        ' header, while detail mode returns one row per detail line and omits headers that have no
        ' lines.
        SQL_Daicyo.AppendLine("FROM ")
        SQL_Daicyo.AppendLine(" D11_URI_HD AS D11 ")
        If Not PI_GetHdOnly Then
            SQL_Daicyo.AppendLine(" INNER JOIN D12_URI_BD AS D12 ON ")
            SQL_Daicyo.AppendLine("  (D11.DATA_NO = D12.DATA_NO AND ")
            SQL_Daicyo.AppendLine("   D12.KAISYA_CD = '" & FK01.gstrKaiCd & "') ")
            SQL_Daicyo.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            SQL_Daicyo.AppendLine("  (D12.DENKU_CD = C06.DENKU_CD AND ")
            SQL_Daicyo.AppendLine("   C06.KAISYA_CD = '" & FK01.gstrKaiCd & "') ")
            SQL_Daicyo.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            SQL_Daicyo.AppendLine("  (D12.SOUKO_CD = M50.SOUKO_CD AND ")
            SQL_Daicyo.AppendLine("   M50.KAISYA_CD = '" & FK01.gstrKaiCd & "') ")
            SQL_Daicyo.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
            SQL_Daicyo.AppendLine("  (D12.HIN_SYU_CD = M62.HIN_SYU_CD AND ")
            SQL_Daicyo.AppendLine("   M62.KAISYA_CD = '" & FK01.gstrKaiCd & "') ")
            SQL_Daicyo.AppendLine(" LEFT JOIN M01_KAZEI_HD AS M01 ON ")
            SQL_Daicyo.AppendLine("  (D12.KAZEI_CD = M01.KAZEI) ")
            SQL_Daicyo.AppendLine(" LEFT JOIN M42_SIRSK AS M42 ON ")
            SQL_Daicyo.AppendLine("  (D12.SIRSK_CD = M42.SIRSK_CD AND ")
            SQL_Daicyo.AppendLine("   M42.KAISYA_CD = '" & FK01.gstrKaiCd & "') ")
            ' D06_2 reaches the order header through each detail line's JDATA_NO. D06, joined
            ' later, uses the header's own JDATA_NO, so the two can differ.
            SQL_Daicyo.AppendLine(" LEFT JOIN D06_JYU_HD AS D06_2 ON ")
            SQL_Daicyo.AppendLine("  (D12.JDATA_NO = D06_2.JDATA_NO AND ")
            SQL_Daicyo.AppendLine("   D06_2.KAISYA_CD = '" & FK01.gstrKaiCd & "') ")
            ' An order line is identified by JDATA_NO, JMEI_SEQ and GYO_SYU_FL together. All three
            ' must match for the D07 values to attach.
            SQL_Daicyo.AppendLine(" LEFT JOIN D07_JYU_BD AS D07 ON ")
            SQL_Daicyo.AppendLine("  (D12.JDATA_NO = D07.JDATA_NO AND ")
            SQL_Daicyo.AppendLine("   D12.JMEI_SEQ = D07.JMEI_SEQ AND ")
            SQL_Daicyo.AppendLine("   D12.GYO_SYU_FL = D07.GYO_SYU_FL AND ")
            SQL_Daicyo.AppendLine("   D07.KAISYA_CD = '" & FK01.gstrKaiCd & "') ")

            'QAXXX 消費税対応 20131113 UPD S
            SQL_Daicyo.AppendLine(" LEFT JOIN ")
            SQL_Daicyo.AppendLine("  (")
            SQL_Daicyo.AppendLine()
            SQL_Daicyo.AppendLine("--- 出荷データ_集計 ")
            SQL_Daicyo.AppendLine("SELECT ")
            ' The constant 0 in GYO_SYU_FL makes the outer join attach totals only to detail rows
            ' whose GYO_SYU_FL is 0. Other rows read 0 through ISNULL.
            SQL_Daicyo.AppendLine(" D08.KAISYA_CD, D08.JDATA_NO, D08.JMEI_SEQ, " & 0 & " AS GYO_SYU_FL, ")
            SQL_Daicyo.AppendLine(" COUNT(D08.SYUKKA_DATA_NO) AS SyukkaCnt, ")
            SQL_Daicyo.AppendLine(" SUM(D08.SYUKKA_SUR) AS SyukkaSur ")
            SQL_Daicyo.AppendLine("FROM ")
            SQL_Daicyo.AppendLine(" D11_URI_HD AS D11 ")
            SQL_Daicyo.AppendLine(" INNER JOIN D12_URI_BD AS D12 ON ")
            SQL_Daicyo.AppendLine("  (D11.DATA_NO = D12.DATA_NO AND ")
            SQL_Daicyo.AppendLine("   D12.GYO_SYU_FL = " & 0 & " AND ")
            SQL_Daicyo.AppendLine("   D12.KAISYA_CD = '" & FK01.gstrKaiCd & "')")
            SQL_Daicyo.AppendLine(" INNER JOIN D08_SYUKKA AS D08 ON ")
            SQL_Daicyo.AppendLine("  (D12.JDATA_NO = D08.JDATA_NO AND ")
            SQL_Daicyo.AppendLine("   D12.JMEI_SEQ = D08.JMEI_SEQ AND ")
            SQL_Daicyo.AppendLine("   D08.KAISYA_CD = '" & FK01.gstrKaiCd & "')")
            ' D53 and D57 are joined inside the subquery because the header fragment inserted
            ' below may reference D53.KENSYU_NO or D57.SEIBIURI_NO.
            SQL_Daicyo.AppendLine(" LEFT JOIN D53_KENSYU_HD AS D53 ON ")
            SQL_Daicyo.AppendLine("   D53.KENSYU_DATA_NO = D11.KENSYU_DATA_NO AND ")
            SQL_Daicyo.AppendLine("   D53.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SQL_Daicyo.AppendLine(" LEFT JOIN D57_SEIBIURI_HD AS D57 ON ")
            SQL_Daicyo.AppendLine("   D57.SEIBIURI_DATA_NO = D11.SEIBIURI_DATA_NO AND ")
            SQL_Daicyo.AppendLine("   D57.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            SQL_Daicyo.AppendLine("WHERE ")
            ' Only the header fragment is used here. The M32/M62 fragment would reference aliases
            ' this subquery does not define.
            SQL_Daicyo.AppendLine(SQL_Joken_Daicyo)

            ' The grouping is by company and order line, which makes D08_G hold one row per
            ' JDATA_NO and JMEI_SEQ for the outer join.
            SQL_Daicyo.AppendLine("GROUP BY ")
            SQL_Daicyo.AppendLine(" D08.KAISYA_CD, D08.JDATA_NO, D08.JMEI_SEQ ")
            SQL_Daicyo.AppendLine()
            SQL_Daicyo.AppendLine("  ) AS D08_G ON ")
            SQL_Daicyo.AppendLine("  (D12.JDATA_NO = D08_G.JDATA_NO AND ")
            SQL_Daicyo.AppendLine("   D12.JMEI_SEQ = D08_G.JMEI_SEQ AND ")
            SQL_Daicyo.AppendLine("   D12.GYO_SYU_FL = D08_G.GYO_SYU_FL AND ")
            SQL_Daicyo.AppendLine("   D08_G.KAISYA_CD = '" & FK01.gstrKaiCd & "')")

            SQL_Daicyo.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            SQL_Daicyo.AppendLine("  (D12.HIN_CD = M52.HIN_CD AND ")
            SQL_Daicyo.AppendLine("   M52.KAISYA_CD = '" & FK01.gstrKaiCd & "') ")
            ' This D08 alias belongs to the outer query and is separate from the one scoped inside
            ' D08_G. It fetches the one shipment row named by the detail's SYUKKA_DATA_NO.
            SQL_Daicyo.AppendLine(" LEFT JOIN D08_SYUKKA AS D08 ON ")
            SQL_Daicyo.AppendLine("  (D12.SYUKKA_DATA_NO = D08.SYUKKA_DATA_NO AND ")
            SQL_Daicyo.AppendLine("   D08.KAISYA_CD = '" & FK01.gstrKaiCd & "') ")
            SQL_Daicyo.AppendLine(" LEFT JOIN D54_KENSYU_BD AS D54 ON ")
            SQL_Daicyo.AppendLine("  (D12.KENSYU_DATA_NO = D54.KENSYU_DATA_NO AND ")
            SQL_Daicyo.AppendLine("   D12.KENSYU_MEI_SEQ = D54.KENSYU_MEI_SEQ AND ")
            SQL_Daicyo.AppendLine("   D54.KAISYA_CD = '" & FK01.gstrKaiCd & "') ")
            SQL_Daicyo.AppendLine(" LEFT JOIN M52_HIN AS KEN_M52 ON ")
            SQL_Daicyo.AppendLine("  (D54.HIN_CD = KEN_M52.HIN_CD AND ")
            SQL_Daicyo.AppendLine("   KEN_M52.KAISYA_CD = '" & FK01.gstrKaiCd & "') ")
            'QAXXX 消費税対応 20131113 UPD E

        End If

        ' These header-level joins are present in both modes, which is why the D53, D57 and M32
        ' references in the conditions always resolve.
        SQL_Daicyo.AppendLine(" LEFT JOIN D06_JYU_HD AS D06 ON ")
        SQL_Daicyo.AppendLine("   D06.JDATA_NO = D11.JDATA_NO AND ")
        SQL_Daicyo.AppendLine("   D06.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        SQL_Daicyo.AppendLine(" LEFT JOIN D53_KENSYU_HD AS D53 ON ")
        SQL_Daicyo.AppendLine("   D53.KENSYU_DATA_NO = D11.KENSYU_DATA_NO AND ")
        SQL_Daicyo.AppendLine("   D53.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        SQL_Daicyo.AppendLine(" LEFT JOIN D57_SEIBIURI_HD AS D57 ON ")
        SQL_Daicyo.AppendLine("   D57.SEIBIURI_DATA_NO = D11.SEIBIURI_DATA_NO AND ")
        SQL_Daicyo.AppendLine("   D57.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        SQL_Daicyo.AppendLine(" LEFT JOIN M32_TOKSK AS M32 ON ")
        SQL_Daicyo.AppendLine("   M32.TOKSK_CD = D11.TOKSK_CD AND ")
        SQL_Daicyo.AppendLine("   M32.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        SQL_Daicyo.AppendLine(" LEFT JOIN M33_GENBA AS M33 ON ")
        SQL_Daicyo.AppendLine("   M33.TOKSK_CD = D11.TOKSK_CD AND ")
        SQL_Daicyo.AppendLine("   M33.GENBA_CD = D11.GENBA_CD AND ")
        SQL_Daicyo.AppendLine("   M33.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        SQL_Daicyo.AppendLine(" LEFT JOIN M29_TANTO AS M29 ON ")
        SQL_Daicyo.AppendLine("   M29.TAN_CD = D11.TAN_CD AND ")
        SQL_Daicyo.AppendLine("   M29.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        SQL_Daicyo.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS M20 ON ")
        SQL_Daicyo.AppendLine("   M20.JIGYOU_CD = D11.JIGYOU_CD AND ")
        SQL_Daicyo.AppendLine("   M20.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        ' M29_INP is a second alias of the staff master, used to resolve the input person's name
        ' separately from the responsible staff member.
        SQL_Daicyo.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
        SQL_Daicyo.AppendLine("   M29_INP.TAN_CD = D11.INPMAN AND ")
        SQL_Daicyo.AppendLine("   M29_INP.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        ' SQL_Joken_Bugen comes first because each of its parts ends with AND. SQL_Joken_Daicyo
        ' follows and ends the predicate with the KAISYA_CD test, so an empty SQL_Joken_Bugen
        ' still leaves valid SQL.
        SQL_Daicyo.AppendLine("WHERE ")
        SQL_Daicyo.AppendLine(SQL_Joken_Bugen)

        SQL_Daicyo.AppendLine(SQL_Joken_Daicyo)


        SQL_Daicyo.AppendLine("ORDER BY ")

        ' A non-empty OrderBy is inserted verbatim and replaces the default ordering entirely. It
        ' may use any alias in the statement, but detail aliases exist only when PI_GetHdOnly is
        ' False.
        With Me.m_Joken
            If .OrderBy = "" Then

                SQL_Daicyo.AppendLine(" D11.DATA_NO ASC ")
                If Not PI_GetHdOnly Then
                    ' In detail mode, rows are ordered within each header by line number, then
                    ' detail sequence, then line type, so all lines of one slip come together.
                    SQL_Daicyo.AppendLine(" , D12.LINE_NO ASC, D12.MEI_SEQ ASC, D12.GYO_SYU_FL ASC ")
                End If
            Else
                SQL_Daicyo.AppendLine(" " & .OrderBy & " ")
            End If
        End With

        ' Only the statement text is returned; executing it and reading the rows happen elsewhere.
        Return SQL_Daicyo.ToString

    End Function

    ''' <summary>
    ''' SQL文字列リテラル内の単一引用符を二重化する
    ''' </summary>
    Private Shared Function EscapeSqlLiteral(ByVal value As String) As String
        ' Nothing is returned unchanged, and VB string concatenation treats it as an empty string.
        If value Is Nothing Then
            Return value
        End If
        ' Doubling single quotes keeps the value inside its literal; for example, AB'C becomes
        ' AB''C.
        Return value.Replace("'", "''")
    End Function
End Class
