' Inserts, updates and deletes rows of the processing-data material table D66_KAKOU_ZI, and
' inserts rows into the processing-data body table D67_KAKOU_BD. Each method builds one SQL
' statement as text from a caller-supplied structure or key values and passes it to
' _sqlExecutor.RunSql. Every method uses the same contract. The result starts at -255 and stays
' there on any classified error or exception. It becomes 0 only after RunSql reports Ok. PO_ErrMsg
' is cleared at entry and, on failure, holds a Japanese message naming the data number and detail
' sequence. The methods share no state apart from _sqlExecutor, and none depends on another having
' been called first.
Imports System.Text

Partial Public Class CLS_D65_Mac

#Region "加工データテーブル更新処理"

    '-------------------------------------------------------------------------------
    '　機能：加工データ材料にデータを追加する
    '　引数：I    PI_KaisyaCd   ：会社コード
    '　　　：I    PI_DataNo     ：データNo
    '　　　：I    PI_ZaiStruct  ：追加する材料構造体データ
    '　　　：I    PI_MntYmd     ：作成年月日（呼び元でシステム年月日を設定して下さい。）
    '　　　：I/O  PO_ErrMsg     ：エラーメッセージ
    '　戻値：INTEGER  0=正常、0以外=異常
    '-------------------------------------------------------------------------------
    Public Function Insert_D66_KAKOU_ZI(ByVal PI_KaisyaCd As String, _
                                        ByVal PI_DataNo As Integer, _
                                        ByRef PI_ZaiStruct As gtypMacZai, _
                                        ByVal PI_MntYmd As String, _
                                        ByRef PO_ErrMsg As String) As Integer


        ' -255 is the failure code left in place by every Exit Function path and by the Catch
        ' block. Only the final assignment inside Try replaces it with 0, so callers should test
        ' for 0 rather than for a particular error value.
        Insert_D66_KAKOU_ZI = -255

        ' The column list and the VALUES list below are matched by position only. A column added
        ' to or removed from one list must be changed at the same position in the other, or values
        ' land in the wrong columns.
        Dim WW_sql As New StringBuilder
        Dim ret As Com01Def.Com01Err
        ' count receives whatever RunSql reports back. This method never reads it, so its success
        ' depends only on the returned status.
        Dim count As Integer

        Try
            ' The message is cleared first so that a caller sees an empty string after a
            ' successful call, even if the variable held an earlier error.
            PO_ErrMsg = ""

            WW_sql.Length = 0

            '加工データ材料追加
            WW_sql.AppendLine("INSERT INTO D66_KAKOU_ZI (")
            WW_sql.AppendLine(" KAISYA_CD, ")           '会社コード
            WW_sql.AppendLine(" DATA_NO, ")             'データNo
            WW_sql.AppendLine(" MEI_SEQ, ")             '明細SEQ
            WW_sql.AppendLine(" GROUP_NO, ")            '連結コード
            WW_sql.AppendLine(" LINE_NO, ")             '行番号
            WW_sql.AppendLine(" LOT_RENBAN, ")          '連番
            WW_sql.AppendLine(" LOT_NO, ")              'ロットNo
            WW_sql.AppendLine(" SOUKO_CD, ")            '倉庫コード
            WW_sql.AppendLine(" HIN_CD, ")              '品名コード
            WW_sql.AppendLine(" HIN_NM1, ")             '品名
            WW_sql.AppendLine(" KIKAKU, ")              '規格
            WW_sql.AppendLine(" SUNPOU_1, ")            '寸法１
            WW_sql.AppendLine(" SUNPOU_2, ")            '寸法２
            WW_sql.AppendLine(" SUNPOU_3, ")            '寸法３
            WW_sql.AppendLine(" SUNPOU_4, ")            '寸法４
            WW_sql.AppendLine(" INSU, ")                '員数
            WW_sql.AppendLine(" TANI_JUR, ")            '単位当たり重量
            WW_sql.AppendLine(" JUR, ")                 '重量
            WW_sql.AppendLine(" G_TANKA_KBN, ")         '原単価区分
            WW_sql.AppendLine(" GENTANKA, ")            '原単価
            WW_sql.AppendLine(" SUR_GENTANKA, ")        '数量原単価
            WW_sql.AppendLine(" JUR_GENTANKA, ")        '重量原単価
            WW_sql.AppendLine(" GENKA, ")               '原価
            WW_sql.AppendLine(" BIKOU, ")               '備考
            WW_sql.AppendLine(" TRK_YMD, ")             '登録年月日
            WW_sql.AppendLine(" MNT_YMD, ")             '保守年月日
            WW_sql.AppendLine(" CHG_YMD, ")             '変更年月日
            WW_sql.AppendLine(" INPMAN, ")              '入力者ID
            WW_sql.AppendLine(" CNTER ")                '更新カウンタ
            WW_sql.AppendLine(" ) VALUES ( ")
            ' Every single quote in a string value is doubled before the value is wrapped in
            ' quotes. For example, AB'C is written as 'AB''C', which keeps it one SQL literal.
            WW_sql.AppendLine(" '" & Replace(PI_KaisyaCd, "'", "''") & "', ")                       '会社コード
            ' Numeric values are written unquoted, using their string form.
            WW_sql.AppendLine(" " & PI_DataNo & ", ")                                               'データNo
            WW_sql.AppendLine(" " & PI_ZaiStruct.MEI_SEQ & ", ")                                    '明細SEQ
            WW_sql.AppendLine(" " & PI_ZaiStruct.GROUP_NO & ", ")           '連結コード
            WW_sql.AppendLine(" " & PI_ZaiStruct.LINE_NO & ", ")                                    '行番号
            WW_sql.AppendLine(" " & PI_ZaiStruct.LOT_RENBAN & ", ")         '連番
            WW_sql.AppendLine(" '" & Replace(PI_ZaiStruct.LOT_NO, "'", "''") & "', ")           'ロットNo
            WW_sql.AppendLine(" '" & Replace(PI_ZaiStruct.SOUKO_CD, "'", "''") & "', ")         '倉庫コード
            WW_sql.AppendLine(" '" & Replace(PI_ZaiStruct.HIN_CD, "'", "''") & "', ")           '品名コード
            ' Name, specification and remarks get the N prefix so the literal is sent as Unicode
            ' text. Code-type columns such as LOT_NO, SOUKO_CD and HIN_CD use plain quotes.
            WW_sql.AppendLine(" N'" & Replace(PI_ZaiStruct.HIN_NM1, "'", "''") & "', ")         '品名
            WW_sql.AppendLine(" N'" & Replace(PI_ZaiStruct.KIKAKU, "'", "''") & "', ")          '規格
            WW_sql.AppendLine(" " & PI_ZaiStruct.SUNPOU_1 & ", ")           '寸法１
            WW_sql.AppendLine(" " & PI_ZaiStruct.SUNPOU_2 & ", ")           '寸法２
            ' SUNPOU_3 is always stored as 0, whatever the structure holds. Update_D66_KAKOU_ZI
            ' writes the same 0, so the column stays 0 across inserts and updates.
            WW_sql.AppendLine(" 0,")                                        '寸法３
            WW_sql.AppendLine(" " & PI_ZaiStruct.SUNPOU_4 & ", ")           '寸法４
            WW_sql.AppendLine(" " & PI_ZaiStruct.INSU & ", ")               '員数
            WW_sql.AppendLine(" " & PI_ZaiStruct.TANI_JUR & ", ")           '単位当たり重量
            ' A weight above 9999999 is not stored; 0 is written in its place. For example, JUR =
            ' 12345678.5 gives 0, while JUR = 9999999 or any smaller value, including a negative
            ' one, is written unchanged. Update applies the same limit.
            If PI_ZaiStruct.JUR <= 9999999D Then
                WW_sql.AppendLine(" " & PI_ZaiStruct.JUR & ", ")            '重量
            Else
                WW_sql.AppendLine(" 0, ")                                   '重量
            End If
            WW_sql.AppendLine(" '" & Replace(PI_ZaiStruct.G_TANKA_KBN, "'", "''") & "', ")      '原単価区分
            WW_sql.AppendLine(" " & PI_ZaiStruct.GENTANKA & ", ")           '原単価
            WW_sql.AppendLine(" " & PI_ZaiStruct.SUR_GENTANKA & ", ")       '数量原単価
            WW_sql.AppendLine(" " & PI_ZaiStruct.JUR_GENTANKA & ", ")       '重量原単価
            WW_sql.AppendLine(" " & PI_ZaiStruct.GENKA & ", ")              '原価
            WW_sql.AppendLine(" N'" & Replace(PI_ZaiStruct.BIKOU, "'", "''") & "', ")           '備考
            ' All three date columns take the caller-supplied PI_MntYmd, so a new row starts with
            ' identical registration, maintenance and change dates.
            WW_sql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                     '登録年月日
            WW_sql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                     '保守年月日
            WW_sql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                     '変更年月日
            WW_sql.AppendLine(" '" & Replace(PI_ZaiStruct.INPMAN, "'", "''") & "', ")           '入力者ID
            ' The update counter starts at 0. Update_D66_KAKOU_ZI raises it by one in SQL on each
            ' successful update.
            WW_sql.AppendLine(" " & 0 & " ")                                       '更新カウンタ
            WW_sql.AppendLine(") ")

            ' RunSql returns a Com01Err status, and the Select below branches on it. Only Ok lets
            ' control reach the success assignment.
            ret = _sqlExecutor.RunSql(WW_sql.ToString, count)
            Select Case ret
                ' A duplicate primary key, inserted from this terminal or another one, leaves the
                ' result at -255. The message then tells the user which data number and material
                ' detail SEQ collided.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & _
                                "(加工データ材料　データNo[" & PI_DataNo & "]　材料明細SEQ[" & PI_ZaiStruct.MEI_SEQ & "])"
                    Exit Function
                ' A lock error means another process holds the rows. This is reported separately
                ' so the user knows a retry may succeed.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(加工データ材料　データNo[" & PI_DataNo & "]　材料明細SEQ[" & PI_ZaiStruct.MEI_SEQ & "])"
                    Exit Function
                ' Ok has no body, so control drops past End Select to the success assignment.
                Case Com01Def.Com01Err.Ok
                ' Any status other than Ok, a key error or a lock error ends with a generic
                ' failure message and keeps -255.
                Case Else
                    PO_ErrMsg = "加工データボディの追加に失敗しました。" & vbCrLf & _
                                "(加工データ材料　データNo[" & PI_DataNo & "]　材料明細SEQ[" & PI_ZaiStruct.MEI_SEQ & "])"
                    Exit Function
            End Select

            Insert_D66_KAKOU_ZI = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself. The message therefore ends with
            ' the declaring type and this method's name, after the exception text. The return
            ' value remains -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetMethod().ReflectedType.ToString & vbNewLine & _
                        st.GetMethod().Name
        End Try

    End Function

    '-------------------------------------------------------------------------------
    '　機能：加工データ材料を更新する
    '　引数：I    PI_KaisyaCd   ：会社コード
    '　　　：I    PI_DataNo     ：データNo
    '　　　：I    PI_ZaiStruct  ：更新する材料構造体データ
    '　　　：I    PI_MntYmd     ：作成年月日（呼び元でシステム年月日を設定して下さい。）
    '　　　：I/O  PO_ErrMsg     ：エラーメッセージ
    '　戻値：INTEGER  0=正常、0以外=異常
    '-------------------------------------------------------------------------------
    Public Function Update_D66_KAKOU_ZI(ByVal PI_KaisyaCd As String, _
                                         ByVal PI_DataNo As Integer, _
                                         ByRef PI_ZaiStruct As gtypMacZai, _
                                         ByVal PI_MntYmd As String, _
                                         ByRef PO_ErrMsg As String) As Integer


        ' The same convention applies here: -255 unless RunSql reports Ok and at least one row was
        ' affected.
        Update_D66_KAKOU_ZI = -255

        Dim WW_sql As New StringBuilder
        Dim ret As Com01Def.Com01Err
        Dim count As Integer

        Try
            PO_ErrMsg = ""

            WW_sql.Length = 0

            ' The key columns KAISYA_CD, DATA_NO and MEI_SEQ are not in the SET list. They only
            ' select the row in the WHERE clause, so an update can never move a row to a different
            ' key.
            WW_sql.AppendLine("UPDATE D66_KAKOU_ZI SET ")
            WW_sql.AppendLine(" GROUP_NO = " & PI_ZaiStruct.GROUP_NO & ", ")            '連結コード
            WW_sql.AppendLine(" LINE_NO = " & PI_ZaiStruct.LINE_NO & ", ")              '行番号
            WW_sql.AppendLine(" LOT_RENBAN = " & PI_ZaiStruct.LOT_RENBAN & ", ")        '連番
            WW_sql.AppendLine(" LOT_NO = '" & Replace(PI_ZaiStruct.LOT_NO, "'", "''") & "', ")              'ロットNo
            WW_sql.AppendLine(" SOUKO_CD = '" & Replace(PI_ZaiStruct.SOUKO_CD, "'", "''") & "', ")          '倉庫コード
            WW_sql.AppendLine(" HIN_CD = '" & Replace(PI_ZaiStruct.HIN_CD, "'", "''") & "', ")              '品名コード
            WW_sql.AppendLine(" HIN_NM1 = N'" & Replace(PI_ZaiStruct.HIN_NM1, "'", "''") & "', ")           '品名
            WW_sql.AppendLine(" KIKAKU = N'" & Replace(PI_ZaiStruct.KIKAKU, "'", "''") & "', ")             '規格
            WW_sql.AppendLine(" SUNPOU_1 = " & PI_ZaiStruct.SUNPOU_1 & ", ")            '寸法１
            WW_sql.AppendLine(" SUNPOU_2 = " & PI_ZaiStruct.SUNPOU_2 & ", ")            '寸法２
            ' SUNPOU_3 is reset to 0 on every update, matching the value written by the insert.
            WW_sql.AppendLine(" SUNPOU_3 = 0, ")                                        '寸法３
            WW_sql.AppendLine(" SUNPOU_4 = " & PI_ZaiStruct.SUNPOU_4 & ", ")           '寸法４
            WW_sql.AppendLine(" INSU = " & PI_ZaiStruct.INSU & ", ")                    '員数
            WW_sql.AppendLine(" TANI_JUR = " & PI_ZaiStruct.TANI_JUR & ", ")            '単位当たり重量
            ' The same 9999999 weight limit applies as in the insert. For example, 10000000 is
            ' stored as 0.
            If PI_ZaiStruct.JUR <= 9999999D Then
                WW_sql.AppendLine(" JUR = " & PI_ZaiStruct.JUR & ", ")                  '重量
            Else
                WW_sql.AppendLine(" JUR = 0, ")                                         '重量
            End If
            WW_sql.AppendLine(" G_TANKA_KBN = '" & Replace(PI_ZaiStruct.G_TANKA_KBN, "'", "''") & "', ")    '原単価区分
            WW_sql.AppendLine(" GENTANKA = " & PI_ZaiStruct.GENTANKA & ", ")            '原単価
            WW_sql.AppendLine(" SUR_GENTANKA = " & PI_ZaiStruct.SUR_GENTANKA & ", ")    '数量原単価
            WW_sql.AppendLine(" JUR_GENTANKA = " & PI_ZaiStruct.JUR_GENTANKA & ", ")    '重量原単価
            WW_sql.AppendLine(" GENKA = " & PI_ZaiStruct.GENKA & ", ")                  '原価
            WW_sql.AppendLine(" BIKOU = N'" & Replace(PI_ZaiStruct.BIKOU, "'", "''") & "', ")               '備考
            ' Unlike the insert, the three date columns come from the structure's own TRK_YMD,
            ' MNT_YMD and CHG_YMD fields. The caller must fill them, for example from a row read
            ' earlier, or they overwrite the stored dates with whatever the structure holds.
            WW_sql.AppendLine(" TRK_YMD = '" & Replace(PI_ZaiStruct.TRK_YMD, "'", "''") & "', ")            '登録年月日
            WW_sql.AppendLine(" MNT_YMD = '" & Replace(PI_ZaiStruct.MNT_YMD, "'", "''") & "', ")            '保守年月日
            WW_sql.AppendLine(" CHG_YMD = '" & Replace(PI_ZaiStruct.CHG_YMD, "'", "''") & "', ")            '変更年月日
            WW_sql.AppendLine(" INPMAN = '" & Replace(PI_ZaiStruct.INPMAN, "'", "''") & "', ")              '入力者ID
            ' The counter is computed from the stored column value, not from the structure. Each
            ' successful update therefore adds exactly one to what is in the table.
            WW_sql.AppendLine(" CNTER = (CNTER + 1) ")                                  '更新カウンタ
            WW_sql.AppendLine(" WHERE ")
            ' The WHERE clause matches one row by the full key. KAISYA_CD comes last, so the
            ' trailing AND on each earlier line is always followed by a condition.
            WW_sql.AppendLine(" DATA_NO = " & PI_DataNo & " AND ")                      '主キー
            WW_sql.AppendLine(" MEI_SEQ = " & PI_ZaiStruct.MEI_SEQ & " AND ")           '主キー
            WW_sql.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")                    '主キー

            ret = _sqlExecutor.RunSql(WW_sql.ToString, count)
            ' There is no PrKeyErr case here. A key violation reported by RunSql would therefore
            ' fall into Case Else with the generic message.
            Select Case ret
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(加工データ材料　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_ZaiStruct.MEI_SEQ & "])"
                    Exit Function
                Case Com01Def.Com01Err.Ok
                    ' Ok with count 0 means no row matched the key. This is treated as failure:
                    ' the message says there was no data to update and the result stays -255.
                    If count = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                                    "(加工データ材料　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_ZaiStruct.MEI_SEQ & "])"
                        Exit Function
                    End If
                Case Else
                    PO_ErrMsg = "加工データボディの更新に失敗しました。" & vbCrLf & _
                                "(加工データ材料　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_ZaiStruct.MEI_SEQ & "])"
                    Exit Function
            End Select

            Update_D66_KAKOU_ZI = 0

        Catch ex As Exception
            ' The same error reporting as the insert applies. The type and method name come from
            ' the current stack frame, and the result stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetMethod().ReflectedType.ToString & vbNewLine & _
                        st.GetMethod().Name
        End Try

    End Function

    '-------------------------------------------------------------------------------
    '　機能：加工データ材料を削除する
    '　引数：I    PI_KaisyaCd   ：会社コード
    '　　　：I    PI_DataNo     ：データNo
    '　　　：I/O  PO_ErrMsg     ：エラーメッセージ
    '　　　：I    PI_MeiSeq     ：明細SEQ（省略可・省略時は全てを対象にする）
    '　戻値：INTEGER  0=正常、0以外=異常
    '-------------------------------------------------------------------------------
    Public Function Delete_D66_KAKOU_ZI(ByVal PI_KaisyaCd As String, _
                                        ByVal PI_DataNo As Integer, _
                                        ByRef PO_ErrMsg As String, _
                                        Optional ByVal PI_MeiSeq As Integer = -1) As Integer


        ' The result starts at -255 and becomes 0 only when RunSql returns Ok.
        Delete_D66_KAKOU_ZI = -255

        Dim WW_sql As String
        Dim ret As Com01Def.Com01Err
        Dim count As Integer

        Try
            PO_ErrMsg = ""

            WW_sql = ""
            WW_sql = WW_sql & "DELETE FROM D66_KAKOU_ZI "
            WW_sql = WW_sql & "WHERE "
            ' DATA_NO always ends with AND because KAISYA_CD is appended last. The clause stays
            ' well formed with or without the optional MEI_SEQ condition.
            WW_sql = WW_sql & " DATA_NO = " & PI_DataNo & " AND "                   '主キー
            ' -1, the Optional default, means no MEI_SEQ filter, so every detail row for this
            ' company and data number is deleted. For example, Delete_D66_KAKOU_ZI(cd, 10, msg)
            ' removes all details of data 10, while passing 3 as the fourth argument removes only
            ' detail SEQ 3.
            If PI_MeiSeq <> -1 Then
                WW_sql = WW_sql & " MEI_SEQ = " & PI_MeiSeq & " AND "               '主キー
            End If
            WW_sql = WW_sql & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "                 '主キー

            ' count is not checked after this call. Deleting zero rows, for example when the data
            ' number has no details, still returns 0.
            ret = _sqlExecutor.RunSql(WW_sql, count)
            Select Case ret
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    ' The message names the specific detail SEQ, or 全て when the whole data number
                    ' was targeted because PI_MeiSeq was left at -1.
                    If PI_MeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                                    "(加工データ材料　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_MeiSeq & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                                    "(加工データ材料　データNo[" & PI_DataNo & "]　明細SEQ[全て])"
                    End If
                    Exit Function
                ' Ok falls through to the success assignment. There is no PrKeyErr case, since a
                ' delete is not expected to produce one.
                Case Com01Def.Com01Err.Ok
                Case Else
                    ' Any other status gets a generic message built the same way, with either the
                    ' detail SEQ or 全て appended.
                    PO_ErrMsg = "加工データ材料の更新に失敗しました。"
                    If PI_MeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                                    "(加工データ材料　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_MeiSeq & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                                    "(加工データ材料　データNo[" & PI_DataNo & "]　明細SEQ[全て])"
                    End If
                    Exit Function
            End Select

            Delete_D66_KAKOU_ZI = 0

        Catch ex As Exception
            ' The exception message is followed by the declaring type and method name taken from
            ' the current frame. The result stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetMethod().ReflectedType.ToString & vbNewLine & _
                        st.GetMethod().Name
        End Try

    End Function


    '-------------------------------------------------------------------------------
    '　機能：加工データボディにデータを追加する
    '　引数：I    PI_KaisyaCd   ：会社コード
    '　　　：I    PI_DataNo     ：データNo
    '　　　：I    PI_BdStruct   ：追加するボディ構造体データ
    '　　　：I    PI_MntYmd     ：作成年月日（呼び元でシステム年月日を設定して下さい。）
    '　　　：I/O  PO_ErrMsg     ：エラーメッセージ
    '　戻値：INTEGER  0=正常、0以外=異常
    '-------------------------------------------------------------------------------
    Public Function Insert_D67_KAKOU_BD(ByVal PI_KaisyaCd As String, _
                                        ByVal PI_DataNo As Integer, _
                                        ByRef PI_BdStruct As gtypMacBd, _
                                        ByVal PI_MntYmd As String, _
                                        ByRef PO_ErrMsg As String) As Integer


        ' The -255 default and the Select on RunSql's status follow the same pattern as
        ' Insert_D66_KAKOU_ZI, using the body structure gtypMacBd.
        Insert_D67_KAKOU_BD = -255
        ' As with the material insert, the column list and the VALUES list are paired by position.
        ' Both must be edited together.
        Dim WW_sql As New StringBuilder
        Dim ret As Com01Def.Com01Err
        Dim count As Integer

        Try
            PO_ErrMsg = ""

            WW_sql.Length = 0

            '加工データボディ追加
            WW_sql.AppendLine("INSERT INTO D67_KAKOU_BD (")
            WW_sql.AppendLine(" KAISYA_CD, ")           '会社コード
            WW_sql.AppendLine(" DATA_NO, ")             'データNo
            WW_sql.AppendLine(" MEI_SEQ, ")             '明細SEQ
            ' DENKU_CD appears only in the body table. It is quoted as a plain code string.
            WW_sql.AppendLine(" DENKU_CD, ")            '伝区コード
            WW_sql.AppendLine(" GROUP_NO, ")            '連結コード
            WW_sql.AppendLine(" LINE_NO, ")             '行番号
            WW_sql.AppendLine(" LOT_RENBAN, ")          '連番
            WW_sql.AppendLine(" LOT_NO, ")              'ロットNo
            WW_sql.AppendLine(" SOUKO_CD, ")            '倉庫コード
            WW_sql.AppendLine(" HIN_CD, ")              '品名コード
            WW_sql.AppendLine(" HIN_NM1, ")             '品名
            WW_sql.AppendLine(" KIKAKU, ")              '規格
            WW_sql.AppendLine(" SUNPOU_1, ")            '寸法１
            WW_sql.AppendLine(" SUNPOU_2, ")            '寸法２
            ' This column list has no SUNPOU_3. SUNPOU_4 follows SUNPOU_2 directly, and the KOUSA
            ' columns come in plus/minus pairs for dimension suffixes 1, 2 and 4.
            WW_sql.AppendLine(" SUNPOU_4, ")            '寸法４
            WW_sql.AppendLine(" KOUSA_1_P, ")           '計算寸法公差１(+)
            WW_sql.AppendLine(" KOUSA_1_N, ")           '計算寸法公差１(-)
            WW_sql.AppendLine(" KOUSA_2_P, ")           '計算寸法公差２(+)
            WW_sql.AppendLine(" KOUSA_2_N, ")           '計算寸法公差２(-)
            WW_sql.AppendLine(" KOUSA_4_P, ")           '計算寸法公差３(+)
            WW_sql.AppendLine(" KOUSA_4_N, ")           '計算寸法公差３(-)
            WW_sql.AppendLine(" INSU, ")                '員数
            WW_sql.AppendLine(" TANI_JUR, ")            '単位当たり重量
            WW_sql.AppendLine(" JUR, ")                 '重量
            WW_sql.AppendLine(" SUR_TANI_NM, ")         '数量単位名
            WW_sql.AppendLine(" G_TANKA_KBN, ")         '原単価区分
            WW_sql.AppendLine(" GENTANKA, ")            '原単価
            WW_sql.AppendLine(" SUR_GENTANKA, ")        '数量原単価
            WW_sql.AppendLine(" JUR_GENTANKA, ")        '重量原単価
            WW_sql.AppendLine(" GENKA, ")               '原価
            WW_sql.AppendLine(" BIKOU, ")               '備考
            ' JDATA_NO, JYU_NO and JMEI_SEQ are stored only in the body table. Two are numbers;
            ' JYU_NO is a padded string.
            WW_sql.AppendLine(" JDATA_NO, ")            '時系列データNo
            WW_sql.AppendLine(" JYU_NO, ")              '時系列受入NO
            WW_sql.AppendLine(" JMEI_SEQ, ")            '時系列明細NO
            WW_sql.AppendLine(" TRK_YMD, ")             '登録年月日
            WW_sql.AppendLine(" MNT_YMD, ")             '保守年月日
            WW_sql.AppendLine(" CHG_YMD, ")             '変更年月日
            WW_sql.AppendLine(" INPMAN, ")              '入力者ID
            WW_sql.AppendLine(" CNTER ")                '更新カウンタ
            WW_sql.AppendLine(" ) VALUES (")
            WW_sql.AppendLine(" '" & Replace(PI_KaisyaCd, "'", "''") & "', ")                           '会社コード
            WW_sql.AppendLine(" " & PI_DataNo & ", ")                               'データNo
            WW_sql.AppendLine(" " & PI_BdStruct.MEI_SEQ & ", ")                     '明細SEQ
            WW_sql.AppendLine(" '" & Replace(PI_BdStruct.DENKU_CD, "'", "''") & "', ")                  '伝区コード
            WW_sql.AppendLine(" " & PI_BdStruct.GROUP_NO & ", ")            '連結コード
            WW_sql.AppendLine(" " & PI_BdStruct.LINE_NO & ", ")                     '行番号
            WW_sql.AppendLine(" " & PI_BdStruct.LOT_RENBAN & ", ")          '連番
            WW_sql.AppendLine(" '" & Replace(PI_BdStruct.LOT_NO, "'", "''") & "', ")            'ロットNo
            WW_sql.AppendLine(" '" & Replace(PI_BdStruct.SOUKO_CD, "'", "''") & "', ")          '倉庫コード
            WW_sql.AppendLine(" '" & Replace(PI_BdStruct.HIN_CD, "'", "''") & "', ")            '品名コード
            WW_sql.AppendLine(" N'" & Replace(PI_BdStruct.HIN_NM1, "'", "''") & "', ")          '品名
            WW_sql.AppendLine(" N'" & Replace(PI_BdStruct.KIKAKU, "'", "''") & "', ")           '規格
            WW_sql.AppendLine(" " & PI_BdStruct.SUNPOU_1 & ", ")            '寸法１
            WW_sql.AppendLine(" " & PI_BdStruct.SUNPOU_2 & ", ")            '寸法２
            WW_sql.AppendLine(" " & PI_BdStruct.SUNPOU_4 & ", ")            '寸法４
            WW_sql.AppendLine(" " & PI_BdStruct.KOUSA_1_P & ", ")           '計算寸法公差１(+)
            WW_sql.AppendLine(" " & PI_BdStruct.KOUSA_1_N & ", ")           '計算寸法公差１(-)
            WW_sql.AppendLine(" " & PI_BdStruct.KOUSA_2_P & ", ")           '計算寸法公差２(+)
            WW_sql.AppendLine(" " & PI_BdStruct.KOUSA_2_N & ", ")           '計算寸法公差２(-)
            WW_sql.AppendLine(" " & PI_BdStruct.KOUSA_4_P & ", ")           '計算寸法公差３(+)
            WW_sql.AppendLine(" " & PI_BdStruct.KOUSA_4_N & ", ")           '計算寸法公差３(-)
            WW_sql.AppendLine(" " & PI_BdStruct.INSU & ", ")                '員数
            WW_sql.AppendLine(" " & PI_BdStruct.TANI_JUR & ", ")            '単位当たり重量
            ' Weight above 9999999 is written as 0 here too. For example, 12000000 gives 0, while
            ' 8500 is stored unchanged.
            If PI_BdStruct.JUR <= 9999999D Then
                WW_sql.AppendLine(" " & PI_BdStruct.JUR & ", ")             '重量
            Else
                WW_sql.AppendLine(" 0, ")                                   '重量
            End If
            ' The unit name gets the N prefix like the other free-text columns, so it is sent as
            ' Unicode text.
            WW_sql.AppendLine(" N'" & Replace(PI_BdStruct.SUR_TANI_NM, "'", "''") & "', ")      '数量単位名
            WW_sql.AppendLine(" '" & Replace(PI_BdStruct.G_TANKA_KBN, "'", "''") & "', ")       '原単価区分
            WW_sql.AppendLine(" " & PI_BdStruct.GENTANKA & ", ")            '原単価
            WW_sql.AppendLine(" " & PI_BdStruct.SUR_GENTANKA & ", ")        '数量原単価
            WW_sql.AppendLine(" " & PI_BdStruct.JUR_GENTANKA & ", ")        '重量原単価
            WW_sql.AppendLine(" " & PI_BdStruct.GENKA & ", ")               '原価
            WW_sql.AppendLine(" N'" & Replace(PI_BdStruct.BIKOU, "'", "''") & "', ")            '備考
            WW_sql.AppendLine(" " & PI_BdStruct.JDATA_NO & ", ")            '時系列データNo
            ' JYU_NO is trimmed and then right-aligned with leading spaces to nine characters
            ' before quoting. For example, " 123 " becomes six spaces followed by 123, and a
            ' trimmed value longer than nine characters is kept whole. If JYU_NO is Nothing, Trim
            ' throws, and the Catch turns that into a -255 result.
            WW_sql.AppendLine(" '" & Replace(PI_BdStruct.JYU_NO.Trim.PadLeft(9), "'", "''") & "', ")            '時系列受入NO
            WW_sql.AppendLine(" " & PI_BdStruct.JMEI_SEQ & ", ")            '時系列明細NO
            ' All three dates take PI_MntYmd, so a new body row has identical registration,
            ' maintenance and change dates.
            WW_sql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                     '登録年月日
            WW_sql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                     '保守年月日
            WW_sql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                     '変更年月日
            WW_sql.AppendLine(" '" & Replace(PI_BdStruct.INPMAN, "'", "''") & "', ")            '入力者ID
            ' The update counter of a new body row starts at 0.
            WW_sql.AppendLine(" 0 ")                                        '更新カウンタ
            WW_sql.AppendLine(" ) ")

            ' The status from RunSql decides the result. count is not read in this method.
            ret = _sqlExecutor.RunSql(WW_sql.ToString, count)
            Select Case ret
                ' A duplicate key from this or another terminal is reported with the body table's
                ' data number and detail SEQ.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & _
                                "(加工データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
                    Exit Function
                ' A lock error keeps -255 and gets its own message, separate from other failures.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(加工データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
                    Exit Function
                Case Com01Def.Com01Err.Ok
                ' Any unclassified status gets the generic body-insert failure message.
                Case Else
                    PO_ErrMsg = "加工データボディの追加に失敗しました。" & vbCrLf & _
                                "(加工データボディ　データNo[" & PI_DataNo & "]　明細SEQ[" & PI_BdStruct.MEI_SEQ & "])"
                    Exit Function
            End Select

            Insert_D67_KAKOU_BD = 0

        Catch ex As Exception
            ' The exception text is followed by this method's declaring type and name from stack
            ' frame 0. The return value remains -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetMethod().ReflectedType.ToString & vbNewLine & _
                        st.GetMethod().Name
        End Try

    End Function

#End Region

End Class
