' Loads rows from several master tables into arrays of structures. When a combo box is given, it
' also adds one combo item per row in the same order, so array index i and combo item i describe
' the same record. Each list loader clears its outputs, can put a blank entry at index 0, runs a
' query through FK01.gcnnMain and copies each row into the array. The lookup functions then map a
' code back to an array index or field value by searching those arrays only, so a loader must
' succeed before its lookup is called. Option Strict Off lets row values be assigned straight to
' enum and Integer fields through implicit conversion.
Option Strict Off
Option Explicit On

Module FK07

#Region "マスター　構造体、各種Getマスター関数"
    ''' <summary>
    ''' Used as the message box caption by every lookup function in this module when it reports an
    ''' error.
    ''' </summary>
    Private Const C_MODULE_NAME As String = "MDL_FK07"

    ''' <summary>
    ''' 伝区型の配列
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypFK07Denku
        ''' <summary>
        ''' FK07_SetDenkuLst stores this trimmed, so it compares equal to the trimmed code that
        ''' FK07_GetDenkuIdx and FK07_ReturnTankaUpdFl search for.
        ''' </summary>
        Dim DENKU_CD As String          ' 伝区コード
        Dim DENKU_NM As String          ' 伝区名称
        Dim DENKU_RM As String          ' 伝区略名
        Dim ZEIDEN_FL As FKDef.genmZeidenFl ' （定数）税伝票フラグ
        Dim TANKA_UPD_FL As FKDef.genmTankaUpdFl  ' 単価更新区分
        Dim GYOMU_FL As FKDef.genmGyomuFl        ' 業務用フラグ
        Dim GENKAKE_FL As FKDef.genmGenKakeFl   ' (定数)　現掛売上区分
        ''' <summary>
        ''' The six *_FUGO fields are copied as Integers straight from the row by implicit
        ''' conversion; Initialize sets each of them to 0.
        ''' </summary>
        Dim SUR_FUGO As Integer          ' 数量符号
        Dim TANKA_FUGO As Integer          ' 単価符号
        Dim KNG_FUGO As Integer          ' 金額符号
        Dim BNR_FUGO As Integer          ' 分類符号
        Dim URIK_FUGO As Integer          ' 売上金額符号
        Dim KAIK_FUGO As Integer          ' 買上金額符号
        Dim ZAIK_FUGO As Integer          ' 在庫金額符号
        Dim SIWAKE_FL As FKDef.genmSiwakeFl      ' （定数）仕訳区分
        Dim UTIWAKE_FL As FKDef.genmUtiwakeFl    ' （定数）売上区分
        Dim SIYO_KBN As FKDef.genmSiyoKbn      ' 使用区分

        ''' <summary>
        ''' Gives every field a defined value, because a freshly dimensioned structure holds Nothing
        ''' in its String fields. The loader calls this before filling each element, and uses it
        ''' alone for the blank element at index 0, whose empty DENKU_CD is what a lookup with a
        ''' blank code matches.
        ''' </summary>
        Public Sub Initialize()
            Me.DENKU_CD = ""
            Me.DENKU_NM = ""
            Me.DENKU_RM = ""
            Me.ZEIDEN_FL = FKDef.genmZeidenFl.NrmLine   ' 通常伝票
            Me.TANKA_UPD_FL = FKDef.genmTankaUpdFl.Nasi ' 単価更新区分なし
            Me.GYOMU_FL = 0 ' ０：非表示
            Me.GENKAKE_FL = FKDef.genmGenKakeFl.None
            Me.SUR_FUGO = 0                ' 符号なし
            Me.TANKA_FUGO = 0
            Me.KNG_FUGO = 0
            Me.BNR_FUGO = 0
            Me.URIK_FUGO = 0
            Me.KAIK_FUGO = 0
            Me.ZAIK_FUGO = 0
            Me.SIWAKE_FL = FKDef.genmSiwakeFl.Nasi
            Me.UTIWAKE_FL = FKDef.genmUtiwakeFl.Nasi
            Me.SIYO_KBN = FKDef.genmSiyoKbn.SiyoOff     ' 使用しない
        End Sub
    End Structure

    ''' <summary>
    ''' 商品種別型の配列
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypFK07Hinsyu
        ''' <summary>
        ''' Defaults to Hanbai in Initialize, the same value FK07_ReturnHinSyuBnr falls back to when
        ''' no code matches.
        ''' </summary>
        Dim HIN_SYU_BNR As FKDef.genmHinSyuBnr    ' ※１
        Dim HIN_SYU_CD As String          ' 商品種別コード
        Dim HIN_SYU_NM As String          ' 商品種別名称
        Dim HIN_SYU_RM As String          ' 商品種別略名
        Dim SIYO_KBN As FKDef.genmHinSyuSiyo      ' 使用区分
        ''' <summary>
        ''' FK07_SetHinsyuLst sorts its rows by this column, so the array and combo follow this
        ''' order rather than code order.
        ''' </summary>
        Dim JUNJO As Integer         ' 順序
        ' ※１   （定数）区分

        Public Sub Initialize()
            Me.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Hanbai
            Me.HIN_SYU_CD = ""
            Me.HIN_SYU_NM = ""
            Me.HIN_SYU_RM = ""
            Me.SIYO_KBN = FKDef.genmHinSyuSiyo.SiyoOff
            Me.JUNJO = 0
        End Sub

    End Structure


    ''' <summary>
    ''' 配達返却区分型の配列
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypFK07HaiHen
        ''' <summary>
        ''' Stored trimmed. FK07_GetHaiHenIdx compares against this, while HAIHEN_NM is what the
        ''' combo displays.
        ''' </summary>
        Dim HAIHEN_CD As String          ' 配達返却区分コード
        Dim HAIHEN_NM As String ' 配達返却区分名称

        Public Sub Initialize()
            Me.HAIHEN_CD = ""
            Me.HAIHEN_NM = ""
        End Sub
    End Structure

    ''' <summary>
    ''' 単位型の配列
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypFK07Tani
        ''' <summary>
        ''' Stored trimmed and used as the combo value. TANI_NM is the display text, and it becomes
        ''' the search key when FK07_GetTaniIdx is given a name.
        ''' </summary>
        Dim TANI_CD As String          ' 単位コード
        Dim TANI_NM As String ' 単位名称

        Public Sub Initialize()
            Me.TANI_CD = ""
            Me.TANI_NM = ""
        End Sub
    End Structure

    ''' <summary>
    ''' 口座型の配列
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypFK07Koza
        ''' <summary>
        ''' FK07_SetKozaLst trims every String column into these fields, and FK07_GetKozaIdx
        ''' searches on this code. KOZA_NM is the text the combo shows.
        ''' </summary>
        Dim KOZA_CD As String          ' 口座コード
        Dim BANK_CD As String          ' 銀行コード
        Dim SITEN_CD As String          ' 支店コード
        Dim KOZA_SYU As FKDef.genmKozaSyu          ' 口座種目
        Dim KOZA_NO As String          ' 口座番号
        Dim KOZA_NM As String          ' 口座名
        Dim BANK_KM As String          ' 銀行名
        Dim SITEN_KM As String          ' 支店名
        Dim KANAMEIGI As String          ' カナ名義
        Dim YAYOI_HJO As String          ' 弥生貸借・補助コード
        Dim BUGYO_HJO As String          ' 奉行貸借・補助コード
        Dim SIYO_KBN As FKDef.genmSiyoKbn          ' 使用区分
        Public Sub Initialize()
            Me.KOZA_CD = ""         ' 口座コード
            Me.BANK_CD = ""         ' 銀行コード
            Me.SITEN_CD = ""         ' 支店コード
            Me.KOZA_SYU = 0          ' 口座種目
            Me.KOZA_NO = ""          ' 口座番号
            Me.KOZA_NM = ""          ' 口座名
            Me.BANK_KM = ""          ' 銀行名
            Me.SITEN_KM = ""          ' 支店名
            Me.KANAMEIGI = ""          ' カナ名義
            Me.YAYOI_HJO = ""          ' 弥生貸借・補助コード
            Me.BUGYO_HJO = ""          ' 奉行貸借・補助コード
            Me.SIYO_KBN = FKDef.genmSiyoKbn.SiyoOff          ' 使用区分
        End Sub
    End Structure

    ''' <summary>
    ''' 課税区分の配列
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypFK07Kazei
        ''' <summary>
        ''' This code, not a numeric index, is what FK07_GetKazeiIdx compares after trimming the
        ''' argument, and it is the value carried by the combo item.
        ''' </summary>
        Dim KAZEI As String             ' 課税区分コード
        Dim ZEIBUN As Integer           ' 税分
        Dim KAZEI_NM As String          ' 課税区分名称
        Dim KAZEI_RM As String          ' 課税区分略名
        Dim ZEIRIT_KBN As FKDef.genmZeiRitKbn ' 税率区分
        Dim SIYO_KBN As FKDef.genmSiyoKbn     ' 使用区分
        ''' <summary>
        ''' Holds the earliest SEKOU among the M01_KAZEI_BD rows with the same KAZEI. It stays ""
        ''' when there are none, because the left join then yields NULL and the loader skips NULL.
        ''' </summary>
        Dim MinSEKOU As String                ' 最低施工日
        Dim HUKBN As Integer                  ' 賦課区分
        Public Sub Initialize()
            Me.KAZEI = ""
            Me.ZEIBUN = 0
            Me.KAZEI_NM = ""
            Me.KAZEI_RM = ""
            Me.ZEIRIT_KBN = FKDef.genmZeiRitKbn.Common
            ' Unlike the other structures, Initialize here defaults SIYO_KBN to SiyoOn, so the
            ' blank element at index 0 is marked as in use.
            Me.SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn
            Me.MinSEKOU = ""
            Me.HUKBN = 0
        End Sub
    End Structure
#End Region

#Region "マスター　構造体、各種Getマスター関数"
    ''' <summary>
    ''' 伝区コンボボックスに伝区リストをセットする関数
    ''' </summary>
    ''' <param name="PI_DenBnrCd"></param>
    ''' <param name="PO_Denku"></param>
    ''' <param name="PO_CboBox"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PI_SiyoKbn"></param>
    ''' <param name="PI_OtherCond"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FK07_SetDenkuLst(ByVal PI_DenBnrCd As String,
                                        ByRef PO_Denku() As FK07.gtypFK07Denku,
                                        ByRef PO_CboBox As Ctl_GcColorCombo,
                                        ByRef PO_ErrMsg As String,
                                        Optional ByVal PI_SiyoKbn As Integer = 1,
                                        Optional ByVal PI_OtherCond As String = "",
                                        Optional ByVal PI_FirstBlank As Boolean = False) As Integer

        ' FuncRet starts at -255 and becomes 0 only after every row is copied. Any early exit from
        ' the Try, whether a failed query or an exception, returns -255, except the Inv result,
        ' which returns 15 with PO_ErrMsg left empty.
        Dim FuncRet As Integer = -255
        Dim clsErr As Com01Def.Com01Err
        Dim strSQL As String
        ' 一般 データセットオブジェクト
        Dim cdsFk07 As System.Data.DataSet = Nothing
        Dim x As Integer
        Dim y As Integer

        Try
            PO_ErrMsg = ""
            ' Clearing the array and combo first means a failed load never leaves stale entries
            ' from an earlier call. Without a blank entry the array stays Nothing on failure.
            PO_Denku = Nothing
            If PO_CboBox IsNot Nothing Then PO_CboBox.Items.Clear()
            ' The blank element goes in index 0 and an empty item with an empty value goes first
            ' in the combo, keeping the two aligned before any row is added.
            If PI_FirstBlank = True Then
                ReDim PO_Denku(0)
                PO_Denku(0).Initialize()
                If PO_CboBox IsNot Nothing Then PO_CboBox.AddList("", "")
            End If

            '------------------------------------------------------------------------
            ' 伝区マスタをオープン
            '------------------------------------------------------------------------
            strSQL = ""
            ' Every optional condition ends in " AND", so the mandatory company-code term appended
            ' last always closes the WHERE clause. Example: a blank PI_DenBnrCd, PI_SiyoKbn of -1
            ' and an empty PI_OtherCond leave only "WHERE C06.KAISYA_CD = '…'".
            strSQL &= "SELECT"
            strSQL &= " C06.* "
            strSQL &= "FROM"
            strSQL &= " C06_DENKU AS C06 "
            strSQL &= "WHERE"
            ' Quotes in the category code are doubled so the value stays inside its SQL string
            ' literal. A blank or all-space code adds no condition.
            If Trim(PI_DenBnrCd) <> "" Then
                strSQL &= " C06.DEN_BNR_CD = '" & Replace(PI_DenBnrCd, "'", "''") & "' AND"
            End If
            ' Passing -1 drops the SIYO_KBN filter so rows of every usage value are loaded. The
            ' default of 1 keeps only rows whose SIYO_KBN is 1.
            If PI_SiyoKbn <> -1 Then
                strSQL &= " C06.SIYO_KBN = " & PI_SiyoKbn & " AND"
            End If
            ' PI_OtherCond is inserted as given inside parentheses, so it must be a complete SQL
            ' condition written against the alias C06. The parentheses keep any OR inside it from
            ' binding with the neighbouring AND terms.
            If PI_OtherCond <> "" Then
                strSQL &= " (" & PI_OtherCond & ") AND"
            End If
            strSQL &= " C06.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            strSQL &= "ORDER BY"
            ' Ordering by DENKU_CD fixes the order of both the array and the combo, which is why
            ' one index addresses the same record in each.
            strSQL &= " C06.DENKU_CD "

            cdsFk07 = New System.Data.DataSet
            ' The query runs on the shared FK01.gcnnMain connection and fills cdsFk07. The rows
            ' are then read from its first table.
            clsErr = FK01.gcnnMain.ExecuteAdapter(strSQL, cdsFk07, "")

            If clsErr <> Com01Def.Com01Err.OK Then
                ' Inv returns 15 without a message, so callers must check the return value, not
                ' just PO_ErrMsg. Any other failure keeps -255 and sets the message.
                If clsErr = Com01Def.Com01Err.Inv Then FuncRet = 15 : Exit Try
                PO_ErrMsg = "伝区マスタの読み込みに失敗しました。"
                Exit Try
            End If

            ' 読み込み成功ならコンボボックスにリストを設定
            If PI_FirstBlank = True Then
                ' Example with 3 rows: with a blank entry, ReDim Preserve makes indices 0 to 3 and
                ' keeps the blank at 0, and y starting at 0 puts the rows at 1 to 3. Without the
                ' blank, ReDim makes 0 to 2 and y starting at -1 puts them at 0 to 2. Zero rows
                ' without a blank give a zero-length array.
                ReDim Preserve PO_Denku(cdsFk07.Tables(0).Rows.Count)
                y = 0
            Else
                ReDim PO_Denku(cdsFk07.Tables(0).Rows.Count - 1)
                y = -1
            End If
            For x = 0 To cdsFk07.Tables(0).Rows.Count - 1

                With cdsFk07.Tables(0)
                    ' y is advanced before use, so it points at the element for row x, offset by
                    ' one when a blank entry leads.
                    y = y + 1
                    PO_Denku(y).Initialize()
                    ' Trim receives the row's Object value through implicit conversion. A NULL in
                    ' a column converted to String raises an exception that ends in the Catch,
                    ' leaving the array and combo holding only the earlier rows.
                    PO_Denku(y).DENKU_CD = Trim(.Rows(x).Item("DENKU_CD"))
                    PO_Denku(y).DENKU_NM = Trim(.Rows(x).Item("DENKU_NM"))
                    PO_Denku(y).DENKU_RM = Trim(.Rows(x).Item("DENKU_RM"))
                    ' Enum-typed fields take the column's numeric value by implicit conversion; no
                    ' check is made that it names a defined member.
                    PO_Denku(y).ZEIDEN_FL = .Rows(x).Item("ZEIDEN_FL")
                    PO_Denku(y).TANKA_UPD_FL = .Rows(x).Item("TANKA_UPD_FL")
                    PO_Denku(y).GYOMU_FL = .Rows(x).Item("GYOMU_FL")
                    PO_Denku(y).GENKAKE_FL = .Rows(x).Item("GENKAKE_FL")
                    PO_Denku(y).SUR_FUGO = .Rows(x).Item("SUR_FUGO")
                    PO_Denku(y).TANKA_FUGO = .Rows(x).Item("TANKA_FUGO")
                    PO_Denku(y).KNG_FUGO = .Rows(x).Item("KNG_FUGO")
                    PO_Denku(y).BNR_FUGO = .Rows(x).Item("BNR_FUGO")
                    PO_Denku(y).URIK_FUGO = .Rows(x).Item("URIK_FUGO")
                    PO_Denku(y).KAIK_FUGO = .Rows(x).Item("KAIK_FUGO")
                    PO_Denku(y).ZAIK_FUGO = .Rows(x).Item("ZAIK_FUGO")
                    PO_Denku(y).SIWAKE_FL = .Rows(x).Item("SIWAKE_FL")
                    PO_Denku(y).UTIWAKE_FL = .Rows(x).Item("UTIWAKE_FL")
                    PO_Denku(y).SIYO_KBN = .Rows(x).Item("SIYO_KBN")

                    If PO_CboBox IsNot Nothing Then
                        With PO_Denku(y)
                            ' The combo shows the short name and stores the code, in the same
                            ' position as the array element just filled.
                            PO_CboBox.AddList(.DENKU_RM, .DENKU_CD)
                        End With
                    End If
                End With

            Next

            ' Reached only when the query succeeded and every row was copied.
            FuncRet = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' function's declaring type and name. FuncRet stays -255.
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod().ReflectedType.ToString & vbCrLf & .GetMethod().Name
            End With
        Finally
            Try
                ' The dataset is disposed whatever the outcome, and any error while disposing is
                ' swallowed so it cannot replace the result or message already set.
                If cdsFk07 IsNot Nothing Then
                    cdsFk07.Dispose()
                    cdsFk07 = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return FuncRet

    End Function

    ''' <summary>
    ''' 伝区配列のインデックスを返す関数
    ''' </summary>
    ''' <param name="PI_Denku"></param>
    ''' <param name="PI_DenkuCd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FK07_GetDenkuIdx(ByRef PI_Denku() As FK07.gtypFK07Denku,
                                        ByVal PI_DenkuCd As String) As Integer

        ' A miss returns -1, unlike the Hinsyu, HaiHen and Koza lookups, which return a
        ' caller-chosen default, and the Kazei lookup, which returns 0.
        Dim FuncRet As Integer = -1
        Dim strErrMsg As String = ""
        Dim x As Integer

        Try

            ' A Nothing or empty array is reported in a message box from the Finally block, and -1
            ' is returned. This happens when the lookup runs before FK07_SetDenkuLst has filled
            ' any element.
            If PI_Denku Is Nothing OrElse PI_Denku.Length = 0 Then
                strErrMsg = "引数 PI_Denku() が空です。（FK07_GetDenkuIdx）"
                Exit Try
            End If

            ' Linear search that stops at the first match. Only the argument is trimmed, since
            ' stored codes were trimmed at load. A blank or Nothing code trims to "" and matches
            ' the blank entry at index 0 when the list has one.
            For x = 0 To PI_Denku.Length - 1
                If PI_Denku(x).DENKU_CD = Trim(PI_DenkuCd) Then
                    FuncRet = x
                    Exit For
                End If
            Next

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                strErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod().ReflectedType.ToString & vbCrLf & .GetMethod().Name
            End With
        Finally
            ' Errors are shown here rather than returned, so the caller sees only the default
            ' result.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return FuncRet

    End Function

    ''' <summary>
    ''' 伝区配列の単価更新区分を返す関数
    ''' </summary>
    ''' <param name="PI_Denku"></param>
    ''' <param name="PI_DenkuCd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FK07_ReturnTankaUpdFl(ByRef PI_Denku() As FK07.gtypFK07Denku,
                                         ByVal PI_DenkuCd As String) As FKDef.genmTankaUpdFl

        ' Nasi is returned both on a miss and for an empty array, so callers cannot tell these
        ' cases from a record whose flag really is Nasi.
        Dim FuncRet As FKDef.genmTankaUpdFl = FKDef.genmTankaUpdFl.Nasi
        Dim strErrMsg As String = ""
        Dim x As Integer

        Try
            If PI_Denku Is Nothing OrElse PI_Denku.Length = 0 Then
                strErrMsg = "引数 PI_Denku() が空です。（FK07_ReturnTankaUpdFl）"
                Exit Try
            End If

            ' Uses the same first-match search as FK07_GetDenkuIdx, but returns the element's
            ' TANKA_UPD_FL instead of its index.
            For x = 0 To PI_Denku.Length - 1
                If PI_Denku(x).DENKU_CD = Trim(PI_DenkuCd) Then
                    FuncRet = PI_Denku(x).TANKA_UPD_FL
                    Exit For
                End If
            Next

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                strErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod().ReflectedType.ToString & vbCrLf & .GetMethod().Name
            End With
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return FuncRet

    End Function

    ''' <summary>
    ''' 商品種別配列の区分を返す関数（該当なしの場合は販売を返す）
    ''' </summary>
    ''' <param name="PI_HinSyu"></param>
    ''' <param name="PI_HinSyuCd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FK07_ReturnHinSyuBnr(ByRef PI_HinSyu() As FK07.gtypFK07Hinsyu, ByVal PI_HinSyuCd As String) As FKDef.genmHinSyuBnr

        ' Assigning to the function name sets the return value, so the Exit Function below returns
        ' Hanbai.
        FK07_ReturnHinSyuBnr = FKDef.genmHinSyuBnr.Hanbai
        Dim strErrMsg As String = ""

        Try
            ' A Nothing or empty code returns Hanbai at once, with no message. The array itself is
            ' not checked: a Nothing array raises an exception that the Catch shows in a message
            ' box, and Hanbai is still returned.
            If PI_HinSyuCd Is Nothing OrElse PI_HinSyuCd.Length = 0 Then
                Exit Function
            End If

            ' On a match the element's HIN_SYU_BNR becomes the result. The blank element at index
            ' 0 carries Hanbai from Initialize, so an all-space code, which trims to "", gives the
            ' same result as a miss.
            For x As Integer = 0 To PI_HinSyu.Length - 1
                If PI_HinSyu(x).HIN_SYU_CD = Trim(PI_HinSyuCd) Then
                    FK07_ReturnHinSyuBnr = PI_HinSyu(x).HIN_SYU_BNR
                    Exit For
                End If
            Next

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                strErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod().ReflectedType.ToString & vbCrLf & .GetMethod().Name
            End With
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function


    ''' <summary>
    ''' 商品種別コンボボックスに商品種別リストをセットする関数
    ''' </summary>
    ''' <param name="PO_Hinsyu"></param>
    ''' <param name="PO_CboBox"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PI_FirstBlank"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FK07_SetHinsyuLst(ByRef PO_Hinsyu() As FK07.gtypFK07Hinsyu,
                               ByRef PO_CboBox As Ctl_GcColorCombo,
                               ByRef PO_ErrMsg As String,
                               Optional ByVal PI_FirstBlank As Boolean = True,
                               Optional ByVal PI_Where As String = "") As Integer

        ' Uses the same result codes and array layout as FK07_SetDenkuLst, but PI_FirstBlank
        ' defaults to True here.
        Dim FuncRet As Integer = -255
        Dim clsErr As Com01Def.Com01Err
        Dim strSQL As String
        ' 一般 データセットオブジェクト
        Dim cdsFk07 As System.Data.DataSet = Nothing
        Dim x As Integer
        Dim y As Integer

        Try
            PO_ErrMsg = ""
            ' The array is reset and the combo cleared before the query, so on failure they hold
            ' at most the blank entry.
            PO_Hinsyu = Nothing
            If PO_CboBox IsNot Nothing Then PO_CboBox.Items.Clear()
            If PI_FirstBlank = True Then
                ReDim PO_Hinsyu(0)
                PO_Hinsyu(0).Initialize()
                If PO_CboBox IsNot Nothing Then PO_CboBox.AddList("", "")
            End If

            '------------------------------------------------------------------------
            ' 商品種別マスタをオープン
            '------------------------------------------------------------------------
            strSQL = ""
            strSQL &= "SELECT "
            strSQL &= " M62.* "
            strSQL &= "FROM "
            strSQL &= " M62_HIN_SYU AS M62 "
            strSQL &= "WHERE "
            ' Only rows with SIYO_KBN 1 are loaded; no parameter widens this.
            strSQL &= " M62.SIYO_KBN = " & 1 & " AND "
            ' PI_Where is added as given inside parentheses, so it must be a full SQL condition
            ' written against the alias M62.
            If PI_Where <> "" Then strSQL &= " (" & PI_Where & ") AND "
            strSQL &= " M62.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            strSQL &= "ORDER BY "
            ' Rows follow JUNJO, so array indices and combo positions follow that order, not the
            ' code.
            strSQL &= " M62.JUNJO "

            cdsFk07 = New System.Data.DataSet
            clsErr = FK01.gcnnMain.ExecuteAdapter(strSQL, cdsFk07, "")

            If clsErr <> Com01Def.Com01Err.OK Then
                If clsErr = Com01Def.Com01Err.Inv Then FuncRet = 15 : Exit Try
                PO_ErrMsg = "商品種別マスタの読み込みに失敗しました。"
                Exit Try
            End If

            ' 読み込み成功ならコンボボックスにリストを設定
            If PI_FirstBlank = True Then
                ' With 4 rows and the blank entry, the array gets 5 elements and the rows fill
                ' indices 1 to 4. Without it, they fill 0 to 3.
                ReDim Preserve PO_Hinsyu(cdsFk07.Tables(0).Rows.Count)
                y = 0
            Else
                ReDim PO_Hinsyu(cdsFk07.Tables(0).Rows.Count - 1)
                y = -1
            End If
            For x = 0 To cdsFk07.Tables(0).Rows.Count - 1

                With cdsFk07.Tables(0).Rows(x)
                    y = y + 1
                    PO_Hinsyu(y).Initialize()
                    PO_Hinsyu(y).HIN_SYU_BNR = .Item("HIN_SYU_BNR")
                    ' CStr then Trim: a NULL here cannot convert to String, so it ends in the
                    ' Catch with FuncRet at -255 and the earlier rows already added.
                    PO_Hinsyu(y).HIN_SYU_CD = CStr(.Item("HIN_SYU_CD")).Trim
                    PO_Hinsyu(y).HIN_SYU_NM = CStr(.Item("HIN_SYU_NM")).Trim
                    PO_Hinsyu(y).HIN_SYU_RM = CStr(.Item("HIN_SYU_RM")).Trim
                    ' SIYO_KBN and JUNJO take the column value by implicit conversion.
                    PO_Hinsyu(y).SIYO_KBN = .Item("SIYO_KBN")
                    PO_Hinsyu(y).JUNJO = .Item("JUNJO")

                    If PO_CboBox IsNot Nothing Then
                        With PO_Hinsyu(y)
                            ' The combo shows the short name and carries the code, keeping item
                            ' position equal to array index.
                            PO_CboBox.AddList(.HIN_SYU_RM, .HIN_SYU_CD)
                        End With

                    End If
                End With

            Next

            FuncRet = 0

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod().ReflectedType.ToString & vbCrLf & .GetMethod().Name
            End With
        Finally
            Try
                If cdsFk07 IsNot Nothing Then
                    cdsFk07.Dispose()
                    cdsFk07 = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return FuncRet

    End Function

    ''' <summary>
    ''' 商品種別リストを設定（伝票分類を渡す呼び方: D11/D31/D41/D61/受注入力）。
    ''' M62_HIN_SYU に伝票分類の列はないので PI_DenSyu では絞らず、PI_Where を条件に加える。
    ''' </summary>
    Public Function FK07_SetHinsyuLst(ByVal PI_DenSyu As String,
                               ByRef PO_Hinsyu() As FK07.gtypFK07Hinsyu,
                               ByRef PO_CboBox As Ctl_GcColorCombo,
                               ByRef PO_ErrMsg As String,
                               ByVal PI_Where As String,
                               Optional ByVal PI_FirstBlank As Boolean = True) As Integer
        ' Forwards to the overload above, passing PI_FirstBlank before PI_Where to match its
        ' parameter order. The return code and outputs are that overload's.
        Return FK07_SetHinsyuLst(PO_Hinsyu, PO_CboBox, PO_ErrMsg, PI_FirstBlank, PI_Where)
    End Function

    ''' <summary>
    ''' 商品種別配列のインデックスを返す関数
    ''' </summary>
    ''' <param name="PI_Hinsyu"></param>
    ''' <param name="PI_HinsyuCd"></param>
    ''' <param name="PI_RetIdxWhenNoHit"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FK07_GetHinsyuIdx(ByRef PI_Hinsyu() As FK07.gtypFK07Hinsyu,
                                           ByVal PI_HinsyuCd As String,
                                           Optional ByVal PI_RetIdxWhenNoHit As Integer = 0) As Integer

        ' A miss returns PI_RetIdxWhenNoHit, default 0, which is the blank entry when the list was
        ' loaded with one. An empty array also returns it, after a message box.
        Dim FuncRet As Integer = PI_RetIdxWhenNoHit
        Dim strErrMsg As String = ""
        Dim x As Integer

        Try

            If PI_Hinsyu Is Nothing OrElse PI_Hinsyu.Length = 0 Then
                strErrMsg = "引数 PI_Hinsyu() が空です。（FK07_GetHinsyuIdx）"
                Exit Try
            End If

            For x = 0 To PI_Hinsyu.Length - 1
                ' First match wins; only the argument is trimmed, since stored codes were trimmed
                ' at load.
                If PI_Hinsyu(x).HIN_SYU_CD = Trim(PI_HinsyuCd) Then
                    FuncRet = x
                    Exit For
                End If
            Next

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                strErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod().ReflectedType.ToString & vbCrLf & .GetMethod().Name
            End With
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return FuncRet

    End Function

    ''' <summary>
    ''' 配達返却区分コンボボックスに配達返却区分リストをセットする関数
    ''' </summary>
    ''' <param name="PI_HaiHenFl"></param>
    ''' <param name="PO_HaiHen"></param>
    ''' <param name="PO_CboBox"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PI_FirstBlank"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FK07_SetHaiHenLst(ByVal PI_HaiHenFl As FKDef.genmHaihenFl,
                                         ByRef PO_HaiHen() As FK07.gtypFK07HaiHen,
                                         ByRef PO_CboBox As Ctl_GcColorCombo,
                                         ByRef PO_ErrMsg As String,
                                         Optional ByVal PI_FirstBlank As Boolean = True) As Integer

        ' FuncRet is 0 on success, 15 on an Inv query result and -255 otherwise, the same codes as
        ' the other loaders.
        Dim FuncRet As Integer = -255
        Dim clsErr As Com01Def.Com01Err
        Dim strSQL As String
        ' 一般 データセットオブジェクト
        Dim cdsFk07 As System.Data.DataSet = Nothing
        Dim x As Integer
        Dim y As Integer

        Try
            PO_ErrMsg = ""
            PO_HaiHen = Nothing
            ' The combo is cleared before the blank item and the rows are added, so its positions
            ' restart at 0 on each call.
            If PO_CboBox IsNot Nothing Then PO_CboBox.Items.Clear()
            If PI_FirstBlank = True Then
                ReDim PO_HaiHen(0)
                PO_HaiHen(0).Initialize()
                If PO_CboBox IsNot Nothing Then PO_CboBox.AddList("", "")
            End If

            '------------------------------------------------------------------------
            ' 配達返却区分マスタをオープン
            '------------------------------------------------------------------------
            strSQL = ""
            strSQL &= "SELECT "
            strSQL &= " M37.* "
            strSQL &= "FROM "
            strSQL &= " M37_HAIHEN AS M37 "
            strSQL &= "WHERE "
            ' Only rows in use (SIYO_KBN 1) with the requested HAIHEN_FL are loaded. The enum is
            ' concatenated as its number.
            strSQL &= " M37.SIYO_KBN = 1 AND "
            strSQL &= " M37.HAIHEN_FL = " & PI_HaiHenFl & " AND "
            strSQL &= " M37.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            strSQL &= "ORDER BY "
            ' Ordering by code fixes the shared order of the array and combo.
            strSQL &= " M37.HAIHEN_CD "

            cdsFk07 = New System.Data.DataSet
            clsErr = FK01.gcnnMain.ExecuteAdapter(strSQL, cdsFk07, "")

            If clsErr <> Com01Def.Com01Err.OK Then
                If clsErr = Com01Def.Com01Err.Inv Then FuncRet = 15 : Exit Try
                PO_ErrMsg = "配達返却区分マスタの読み込みに失敗しました。"
                Exit Try
            End If

            ' 読み込み成功ならコンボボックスにリストを設定
            If PI_FirstBlank = True Then
                ' The blank entry keeps index 0 and the rows start at 1; without it, the rows
                ' start at 0.
                ReDim Preserve PO_HaiHen(cdsFk07.Tables(0).Rows.Count)
                y = 0
            Else
                ReDim PO_HaiHen(cdsFk07.Tables(0).Rows.Count - 1)
                y = -1
            End If
            For x = 0 To cdsFk07.Tables(0).Rows.Count - 1

                With cdsFk07.Tables(0).Rows(x)
                    y = y + 1
                    PO_HaiHen(y).Initialize()
                    ' CStr on a NULL column raises an exception that ends in the Catch.
                    PO_HaiHen(y).HAIHEN_CD = CStr(.Item("HAIHEN_CD")).Trim
                    PO_HaiHen(y).HAIHEN_NM = CStr(.Item("HAIHEN_NM")).Trim

                    If PO_CboBox IsNot Nothing Then
                        With PO_HaiHen(y)
                            ' Unlike most loaders, the combo shows the full name, since this
                            ' structure has no short name.
                            PO_CboBox.AddList(.HAIHEN_NM, .HAIHEN_CD)
                        End With

                    End If
                End With

            Next

            FuncRet = 0

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod().ReflectedType.ToString & vbCrLf & .GetMethod().Name
            End With
        Finally
            Try
                If cdsFk07 IsNot Nothing Then
                    cdsFk07.Dispose()
                    cdsFk07 = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return FuncRet

    End Function

    ''' <summary>
    ''' 配達返却区分配列のインデックスを返す関数
    ''' </summary>
    ''' <param name="PI_HaiHen"></param>
    ''' <param name="PI_HaiHenCd"></param>
    ''' <param name="PI_RetIdxWhenNoHit"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FK07_GetHaiHenIdx(ByRef PI_HaiHen() As FK07.gtypFK07HaiHen,
                                         ByVal PI_HaiHenCd As String,
                                         Optional ByVal PI_RetIdxWhenNoHit As Integer = 0) As Integer

        ' A miss returns PI_RetIdxWhenNoHit, default 0. An empty array also returns it, after a
        ' message box.
        Dim FuncRet As Integer = PI_RetIdxWhenNoHit
        Dim strErrMsg As String = ""
        Dim x As Integer

        Try

            If PI_HaiHen Is Nothing OrElse PI_HaiHen.Length = 0 Then
                strErrMsg = "引数 PI_HaiHen() が空です。（FK07_GetHaiHenIdx）"
                Exit Try
            End If

            For x = 0 To PI_HaiHen.Length - 1
                ' First matching code wins; the argument is trimmed, the stored codes were trimmed
                ' at load.
                If PI_HaiHen(x).HAIHEN_CD = Trim(PI_HaiHenCd) Then
                    FuncRet = x
                    Exit For
                End If
            Next

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                strErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod().ReflectedType.ToString & vbCrLf & .GetMethod().Name
            End With
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return FuncRet

    End Function

    ''' <summary>
    ''' 単位コンボボックスに単位リストをセットする関数
    ''' </summary>
    ''' <param name="PO_Tani"></param>
    ''' <param name="PO_CboBox"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PI_OtherCond"></param>
    ''' <param name="PI_FirstBlank"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FK07_SetTaniLst(ByRef PO_Tani() As FK07.gtypFK07Tani,
                                    ByRef PO_CboBox As Ctl_GcColorCombo,
                                    ByRef PO_ErrMsg As String,
                                    Optional ByVal PI_OtherCond As String = "",
                                    Optional ByVal PI_FirstBlank As Boolean = True) As Integer

        ' FuncRet is 0 on success, 15 on an Inv query result and -255 otherwise.
        Dim FuncRet As Integer = -255
        Dim clsErr As Com01Def.Com01Err
        Dim strSQL As String
        ' 一般 データセットオブジェクト
        Dim cdsFk07 As System.Data.DataSet = Nothing
        Dim x As Integer
        Dim y As Integer

        Try
            PO_ErrMsg = ""
            PO_Tani = Nothing
            If PO_CboBox IsNot Nothing Then PO_CboBox.Items.Clear()
            If PI_FirstBlank = True Then
                ReDim PO_Tani(0)
                PO_Tani(0).Initialize()
                If PO_CboBox IsNot Nothing Then PO_CboBox.AddList("", "")
            End If

            '------------------------------------------------------------------------
            ' 単位マスタをオープン
            '------------------------------------------------------------------------
            strSQL = ""
            strSQL &= "SELECT"
            strSQL &= " M21.* "
            strSQL &= "FROM"
            strSQL &= " M21_TANI AS M21 "
            strSQL &= "WHERE"
            ' There is no SIYO_KBN filter here. PI_OtherCond, written against the alias M21, is
            ' the only optional condition, and it ends in AND so the company term closes the
            ' clause.
            If PI_OtherCond <> "" Then
                strSQL &= " (" & PI_OtherCond & ") AND"
            End If
            strSQL &= " M21.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            strSQL &= "ORDER BY"
            ' Ordering by TANI_CD fixes the order shared by the array and combo.
            strSQL &= " M21.TANI_CD "

            cdsFk07 = New System.Data.DataSet
            clsErr = FK01.gcnnMain.ExecuteAdapter(strSQL, cdsFk07, "")

            If clsErr <> Com01Def.Com01Err.OK Then
                If clsErr = Com01Def.Com01Err.Inv Then FuncRet = 15 : Exit Try
                PO_ErrMsg = "単位マスタの読み込みに失敗しました。"
                Exit Try
            End If

            ' 読み込み成功ならコンボボックスにリストを設定
            If PI_FirstBlank = True Then
                ' With a blank entry the rows fill from index 1, otherwise from 0. Zero rows
                ' without a blank give a zero-length array.
                ReDim Preserve PO_Tani(cdsFk07.Tables(0).Rows.Count)
                y = 0
            Else
                ReDim PO_Tani(cdsFk07.Tables(0).Rows.Count - 1)
                y = -1
            End If
            For x = 0 To cdsFk07.Tables(0).Rows.Count - 1

                With cdsFk07.Tables(0)
                    y = y + 1
                    PO_Tani(y).Initialize()
                    ' Both columns are trimmed, so the code and name comparisons in
                    ' FK07_GetTaniIdx work against trimmed values.
                    PO_Tani(y).TANI_CD = Trim(.Rows(x).Item("TANI_CD"))
                    PO_Tani(y).TANI_NM = Trim(.Rows(x).Item("TANI_NM"))

                    If PO_CboBox IsNot Nothing Then
                        With PO_Tani(y)
                            ' The combo shows the unit name and carries the code.
                            PO_CboBox.AddList(.TANI_NM, .TANI_CD)
                        End With

                    End If
                End With

            Next

            FuncRet = 0

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod().ReflectedType.ToString & vbCrLf & .GetMethod().Name
            End With
        Finally
            Try
                If cdsFk07 IsNot Nothing Then
                    cdsFk07.Dispose()
                    cdsFk07 = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return FuncRet

    End Function

    ''' <summary>
    ''' 単位配列のインデックスを返す関数
    ''' </summary>
    ''' <param name="PI_Tani"></param>
    ''' <param name="PI_TaniCd"></param>
    ''' <param name="PI_TaniNm"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FK07_GetTaniIdx(ByRef PI_Tani() As FK07.gtypFK07Tani,
                                    ByVal PI_TaniCd As String, Optional ByVal PI_TaniNm As String = Nothing) As Integer

        ' A miss returns -1, as does an empty array after its message box.
        Dim FuncRet As Integer = -1
        Dim strErrMsg As String = ""
        Dim x As Integer

        Try

            If PI_Tani Is Nothing OrElse PI_Tani.Length = 0 Then
                strErrMsg = "引数 PI_Tani() が空です。（FK07_GetTaniIdx）"
                Exit Try
            End If

            ' When PI_TaniNm is supplied, even as "", the search compares names and ignores
            ' PI_TaniCd. Only when it is omitted (Nothing) is the code used. Example: passing ""
            ' as the name matches the first element with an empty name, such as a blank entry at
            ' index 0.
            If IsNothing(PI_TaniNm) Then
                For x = 0 To PI_Tani.Length - 1
                    If PI_Tani(x).TANI_CD = Trim(PI_TaniCd) Then
                        FuncRet = x
                        Exit For
                    End If
                Next
            Else
                For x = 0 To PI_Tani.Length - 1
                    If PI_Tani(x).TANI_NM = Trim(PI_TaniNm) Then
                        FuncRet = x
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                strErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod().ReflectedType.ToString & vbCrLf & .GetMethod().Name
            End With
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return FuncRet

    End Function

    ''' <summary>
    ''' 口座コンボボックスに口座リストをセットする関数
    ''' </summary>
    ''' <param name="PO_Koza"></param>
    ''' <param name="PO_CboBox"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PI_SiyoKbn"></param>
    ''' <param name="PI_OtherCond"></param>
    ''' <param name="PI_FirstBlank"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FK07_SetKozaLst(ByRef PO_Koza() As FK07.gtypFK07Koza,
                                    ByRef PO_CboBox As Ctl_GcColorCombo,
                                    ByRef PO_ErrMsg As String,
                                    Optional ByVal PI_SiyoKbn As Integer = 1,
                                    Optional ByVal PI_OtherCond As String = "",
                                    Optional ByVal PI_FirstBlank As Boolean = True) As Integer

        ' FuncRet is 0 on success, 15 on an Inv query result and -255 otherwise.
        Dim FuncRet As Integer = -255
        Dim clsErr As Com01Def.Com01Err
        Dim strSQL As String
        ' 一般 データセットオブジェクト
        Dim cdsFk07 As System.Data.DataSet = Nothing
        Dim x As Integer
        Dim y As Integer

        Try
            PO_ErrMsg = ""
            PO_Koza = Nothing
            ' The combo is cleared before the blank item and the rows are added, so item and array
            ' positions match.
            If PO_CboBox IsNot Nothing Then PO_CboBox.Items.Clear()
            If PI_FirstBlank = True Then
                ReDim PO_Koza(0)
                PO_Koza(0).Initialize()
                If PO_CboBox IsNot Nothing Then PO_CboBox.AddList("", "")
            End If

            '------------------------------------------------------------------------
            ' 口座マスタをオープン
            '------------------------------------------------------------------------
            strSQL = ""
            strSQL &= "SELECT "
            strSQL &= " M24.* "
            strSQL &= "FROM "
            strSQL &= " M24_KOZA AS M24 "
            strSQL &= "WHERE "
            ' Passing -1 loads accounts of every usage value. The default of 1 keeps only rows
            ' whose SIYO_KBN is 1.
            If PI_SiyoKbn <> -1 Then
                strSQL &= " M24.SIYO_KBN = " & PI_SiyoKbn & " AND "
            End If
            If PI_OtherCond <> "" Then
                ' PI_OtherCond is inserted as given inside parentheses and must be a condition
                ' written against the alias M24.
                strSQL &= " (" & PI_OtherCond & ") AND "
            End If
            strSQL &= " M24.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            strSQL &= "ORDER BY "
            strSQL &= " M24.KOZA_CD "

            cdsFk07 = New System.Data.DataSet
            clsErr = FK01.gcnnMain.ExecuteAdapter(strSQL, cdsFk07, "")

            If clsErr <> Com01Def.Com01Err.OK Then
                If clsErr = Com01Def.Com01Err.Inv Then FuncRet = 15 : Exit Try
                PO_ErrMsg = "口座マスタの読み込みに失敗しました。"
                Exit Try
            End If

            ' 読み込み成功ならコンボボックスにリストを設定
            If PI_FirstBlank = True Then
                ' With a blank entry the rows fill from index 1, otherwise from 0.
                ReDim Preserve PO_Koza(cdsFk07.Tables(0).Rows.Count)
                y = 0
            Else
                ReDim PO_Koza(cdsFk07.Tables(0).Rows.Count - 1)
                y = -1
            End If
            For x = 0 To cdsFk07.Tables(0).Rows.Count - 1

                With cdsFk07.Tables(0)
                    y = y + 1
                    PO_Koza(y).Initialize()
                    ' Every String column is trimmed on the way in. A NULL in any of them ends in
                    ' the Catch, leaving the array partly filled.
                    PO_Koza(y).KOZA_CD = Trim(.Rows(x).Item("KOZA_CD"))
                    PO_Koza(y).BANK_CD = Trim(.Rows(x).Item("BANK_CD"))
                    PO_Koza(y).SITEN_CD = Trim(.Rows(x).Item("SITEN_CD"))
                    PO_Koza(y).KOZA_SYU = .Rows(x).Item("KOZA_SYU")
                    PO_Koza(y).KOZA_NO = Trim(.Rows(x).Item("KOZA_NO"))
                    PO_Koza(y).KOZA_NM = Trim(.Rows(x).Item("KOZA_NM"))
                    PO_Koza(y).BANK_KM = Trim(.Rows(x).Item("BANK_KM"))
                    PO_Koza(y).SITEN_KM = Trim(.Rows(x).Item("SITEN_KM"))
                    PO_Koza(y).KANAMEIGI = Trim(.Rows(x).Item("KANAMEIGI"))
                    PO_Koza(y).YAYOI_HJO = Trim(.Rows(x).Item("YAYOI_HJO"))
                    PO_Koza(y).BUGYO_HJO = Trim(.Rows(x).Item("BUGYO_HJO"))
                    PO_Koza(y).SIYO_KBN = .Rows(x).Item("SIYO_KBN")

                    If PO_CboBox IsNot Nothing Then
                        With PO_Koza(y)
                            ' The combo shows the account name and carries KOZA_CD, the key
                            ' FK07_GetKozaIdx searches.
                            PO_CboBox.AddList(.KOZA_NM, .KOZA_CD)
                        End With
                    End If
                End With

            Next

            FuncRet = 0

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod().ReflectedType.ToString & vbCrLf & .GetMethod().Name
            End With
        Finally
            Try
                If cdsFk07 IsNot Nothing Then
                    cdsFk07.Dispose()
                    cdsFk07 = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return FuncRet

    End Function

    ''' <summary>
    ''' 口座配列のインデックスを返す関数
    ''' </summary>
    ''' <param name="PI_Koza"></param>
    ''' <param name="PI_KozaCd"></param>
    ''' <param name="PI_RetIdxWhenNoHit"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FK07_GetKozaIdx(ByRef PI_Koza() As FK07.gtypFK07Koza,
                                    ByVal PI_KozaCd As String,
                                    Optional ByVal PI_RetIdxWhenNoHit As Integer = 0) As Integer

        ' A miss returns PI_RetIdxWhenNoHit, default 0. An empty array also returns it, after a
        ' message box.
        Dim FuncRet As Integer = PI_RetIdxWhenNoHit
        Dim strErrMsg As String = ""
        Dim x As Integer

        Try

            If PI_Koza Is Nothing OrElse PI_Koza.Length = 0 Then
                strErrMsg = "引数 PI_Koza() が空です。（FK07_GetKozaIdx）"
                Exit Try
            End If

            For x = 0 To PI_Koza.Length - 1
                ' First matching code wins; only the argument is trimmed.
                If PI_Koza(x).KOZA_CD = Trim(PI_KozaCd) Then
                    FuncRet = x
                    Exit For
                End If
            Next

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                strErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod().ReflectedType.ToString & vbCrLf & .GetMethod().Name
            End With
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return FuncRet

    End Function

    ''' <summary>
    ''' 課税区分コンボボックスに課税区分リストをセットする関数
    ''' </summary>
    ''' <param name="PI_Zeibun"></param>
    ''' <param name="PO_Kazei"></param>
    ''' <param name="PO_CboBox"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PI_FirstBlank"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FK07_SetKazeiLst(ByVal PI_Zeibun As FKDef.genmZeibun,
                                    ByRef PO_Kazei() As FK07.gtypFK07Kazei,
                                    ByRef PO_CboBox As Ctl_GcColorCombo,
                                    ByRef PO_ErrMsg As String,
                                    Optional ByVal PI_FirstBlank As Boolean = False) As Integer

        ' PI_FirstBlank defaults to False here. The result codes are the usual 0, 15 and -255.
        Dim FuncRet As Integer = -255
        Dim clsErr As Com01Def.Com01Err
        Dim strSQL As String
        ' 一般 データセットオブジェクト
        Dim cdsFk07 As System.Data.DataSet = Nothing
        Dim x As Integer
        Dim y As Integer

        Try
            PO_ErrMsg = ""
            PO_Kazei = Nothing
            If PO_CboBox IsNot Nothing Then PO_CboBox.Items.Clear()
            If PI_FirstBlank = True Then
                ReDim PO_Kazei(0)
                PO_Kazei(0).Initialize()
                If PO_CboBox IsNot Nothing Then PO_CboBox.AddList("", "")
            End If

            '------------------------------------------------------------------------
            ' 課税区分マスタをオープン
            '------------------------------------------------------------------------
            strSQL = ""
            strSQL &= "SELECT"
            ' Each header row is returned with the MinSEKOU column from the grouped subquery
            ' joined onto it.
            strSQL &= " M01.*, BD.MinSEKOU "
            strSQL &= "FROM"
            strSQL &= " M01_KAZEI_HD AS M01 "
            strSQL &= "LEFT JOIN " ' ﾍｯﾀﾞーに紐づくもっとも古い施行日を保持しておく必要がある。
            ' Grouping M01_KAZEI_BD by KAZEI gives at most one row per code, so the join cannot
            ' repeat a header. Without the grouping, a header with several body rows would appear
            ' once per body row in the list.
            strSQL &= "(SELECT "
            strSQL &= "  KAZEI, "
            strSQL &= "  MIN(SEKOU) AS MinSEKOU "
            strSQL &= " FROM "
            strSQL &= "  M01_KAZEI_BD "
            strSQL &= " GROUP BY "
            strSQL &= " KAZEI) AS BD ON "
            strSQL &= "M01.KAZEI = BD.KAZEI "
            strSQL &= "WHERE"
            ' This query has no company-code condition. It filters on ZEIBUN, concatenated as its
            ' number, and on SIKBN = 1, and it does not filter SIYO_KBN, so unused codes are
            ' loaded too.
            strSQL &= " M01.ZEIBUN = " & PI_Zeibun & " AND"
            strSQL &= " M01.SIKBN = 1 "
            strSQL &= "ORDER BY"
            strSQL &= " M01.KAZEI "

            cdsFk07 = New System.Data.DataSet
            clsErr = FK01.gcnnMain.ExecuteAdapter(strSQL, cdsFk07, "")

            If clsErr <> Com01Def.Com01Err.OK Then
                If clsErr = Com01Def.Com01Err.Inv Then FuncRet = 15 : Exit Try
                PO_ErrMsg = "課税区分マスタの読み込みに失敗しました。"
                Exit Try
            End If

            ' 読み込み成功ならコンボボックスにリストを設定
            If PI_FirstBlank = True Then
                ' With a blank entry the rows fill from index 1, otherwise from 0.
                ReDim Preserve PO_Kazei(cdsFk07.Tables(0).Rows.Count)
                y = 0
            Else
                ReDim PO_Kazei(cdsFk07.Tables(0).Rows.Count - 1)
                y = -1
            End If
            For x = 0 To cdsFk07.Tables(0).Rows.Count - 1
                With cdsFk07.Tables(0).Rows(x)
                    y = y + 1
                    PO_Kazei(y).Initialize()
                    ' CStr on a NULL in these columns raises an exception that ends in the Catch.
                    PO_Kazei(y).KAZEI = CStr(.Item("KAZEI")).Trim
                    PO_Kazei(y).ZEIBUN = .Item("ZEIBUN")
                    PO_Kazei(y).KAZEI_NM = CStr(.Item("KAZEI_NM")).Trim
                    PO_Kazei(y).KAZEI_RM = CStr(.Item("KAZEI_RM")).Trim
                    PO_Kazei(y).ZEIRIT_KBN = .Item("ZEIRIT_KBN")
                    PO_Kazei(y).SIYO_KBN = .Item("SIYO_KBN")
                    ' The LEFT JOIN makes MinSEKOU NULL when a header has no body rows. The check
                    ' keeps the "" default then, since assigning NULL to the String field would
                    ' fail.
                    If Not IsDBNull(.Item("MinSEKOU")) Then PO_Kazei(y).MinSEKOU = .Item("MinSEKOU")
                    PO_Kazei(y).HUKBN = .Item("HUKBN")

                    If PO_CboBox IsNot Nothing Then
                        With PO_Kazei(y)
                            PO_CboBox.AddList(.KAZEI_RM, .KAZEI)
                            ' Rows whose SIYO_KBN is 0 are still added and then hidden, so the
                            ' combo keeps one item per array element and indices stay aligned.
                            ' Items.Count - 1 is the item just added.
                            If CInt(cdsFk07.Tables(0).Rows(x).Item("SIYO_KBN")) = 0 Then
                                PO_CboBox.Items(PO_CboBox.Items.Count - 1).Visible = False
                            End If
                        End With

                    End If
                End With

            Next

            FuncRet = 0

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod().ReflectedType.ToString & vbCrLf & .GetMethod().Name
            End With
        Finally
            Try
                If cdsFk07 IsNot Nothing Then
                    cdsFk07.Dispose()
                    cdsFk07 = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return FuncRet

    End Function


    ''' <summary>
    ''' 課税区分配列のインデックスを返す関数
    ''' </summary>
    ''' <param name="PI_Kazei"></param>
    ''' <param name="PI_KazeiCd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FK07_GetKazeiIdx(ByRef PI_Kazei() As FK07.gtypFK07Kazei,
                                    ByVal PI_KazeiCd As String) As Integer

        ' A miss and an empty array both return 0, which is also the index of a real match on the
        ' first element, or of the blank entry when one was loaded.
        Dim FuncRet As Integer = 0
        Dim strErrMsg As String = ""
        Dim x As Integer

        Try

            If PI_Kazei Is Nothing OrElse PI_Kazei.Length = 0 Then
                strErrMsg = "引数 PI_Kazei() が空です。（FK07_GetKazeiIdx）"
                Exit Try
            End If

            ' First matching code wins; the argument is trimmed, the stored KAZEI values were
            ' trimmed at load.
            For x = 0 To PI_Kazei.Length - 1
                If PI_Kazei(x).KAZEI = Trim(PI_KazeiCd) Then
                    FuncRet = x
                    Exit For
                End If
            Next

        Catch ex As Exception
            With New StackTrace().GetFrame(0)
                strErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod().ReflectedType.ToString & vbCrLf & .GetMethod().Name
            End With
        Finally
            ' Any error is shown to the user here, and the caller receives only the index.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return FuncRet

    End Function

#End Region

End Module
