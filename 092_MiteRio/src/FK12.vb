' Saves and restores export settings for a detail-list export screen in the C15_UNYO settings
' table, keyed by company, user and program id. The calling screen fills the module-level globals
' (owner PGID, last-used condition indexes and output files) and then calls ReadMeisaiExpJoken to
' load every Exp_ row, or WriteMeisaiExpZenkai to store its last selections. A named condition is
' saved through SaveExportJokenToDB. It takes update locks on the user's LU44 rows, then writes
' the condition name, the selected-column string and the sort levels under one shared key prefix.
' DeleteExportJokenFromDB removes a whole edit or pivot group at once. Every function returns 0 on
' success or -255 on failure and reports failures through PO_ErrMsg.
Imports System.Text
Imports System.Runtime.InteropServices

Public Module FK12

    Private Const C_MODULE_NAME As String = "FK12"
    ''' <summary>
    ''' Starts with a backslash, so a folder path without a trailing separator can be put in front
    ''' of it.
    ''' </summary>
    Public Const GC_EXP_XLS_FILENM As String = "\FkHb_ListFmtMeisai.xlsm"
    Public Const GC_EXP_MACRO_NM As String = "gSubMeisai_Exoprt"
    ''' <summary>
    ''' Key prefixes for C15_UNYO.UNYO_KEY: Exp_ is the pattern ReadMeisaiExpJoken selects on, and
    ''' the Edit/Pivt prefixes followed by a save number and an underscore form the keys of one
    ''' saved condition, e.g. Exp_Edit3_SelCol.
    ''' </summary>
    Public Const GC_PREFIX_EXP As String = "Exp_"
    Public Const GC_PREFIX_EDIT As String = "Exp_Edit"
    Public Const GC_PREFIX_PIVT As String = "Exp_Pivt"

    ''' <summary>
    ''' One column offered for export; lists of these are kept per export type in gusrFK12_ColEdit
    ''' and gusrFK12_ColPivt, and the current selection in gusrFK12_ColSelect.
    ''' </summary>
    Public Structure gtypExpCol
        Dim JpnColNm As String          ' 物件名
        Dim SqlColNm As String          ' DBのカラム名称
        Dim SaveColNm As String         ' カラム名称
        Dim SortColNm As String         ' ソート用カラム名称
        Dim XlsDataType As enmExpExcelFormat  ' Excel書込み時のデータの型
        Dim FormatStr As String             ' 書式
        Dim SyosuKeta As Integer            ' 少数の小数点以下桁数

        ''' <summary>
        ''' Resets the fields to empty text, the general Excel format and zero decimal places before
        ''' the structure is filled.
        ''' </summary>
        Public Sub Initialize()
            JpnColNm = ""
            SqlColNm = ""
            SaveColNm = ""
            XlsDataType = enmExpExcelFormat.xlGeneral
            FormatStr = ""
            SyosuKeta = 0
        End Sub
    End Structure

    Public Enum enmExpExcelFormat
        xlGeneral = 1
        xlText = 2
    End Enum

    ' 条件クラス
    Public Structure gtypExpJoken
        ''' <summary>
        ''' A saved export condition: its name, the selected columns held as one string in JkColNm,
        ''' and three sort levels kept in the parallel arrays Sort_ColNm and Sort_Type.
        ''' </summary>
        Dim JkNm As String
        Dim JkColNm As String
        Dim Sort_ColNm() As String
        Dim Sort_Type() As String

        ''' <summary>
        ''' Call this before use: both arrays start as Nothing, and SaveExportJoken_Sort reads
        ''' indexes 0 to 2 of each. ReDim(2) gives three slots, each with sort type "0" and an empty
        ''' column.
        ''' </summary>
        Public Sub Initialize()
            JkNm = ""
            JkColNm = ""
            ReDim Sort_ColNm(2)
            Sort_ColNm(0) = ""
            Sort_ColNm(1) = ""
            Sort_ColNm(2) = ""
            ReDim Sort_Type(2)
            Sort_Type(0) = "0"
            Sort_Type(1) = "0"
            Sort_Type(2) = "0"
        End Sub
    End Structure

    ''' <summary>
    ''' Three sort levels (indexes 0 to 2), the same count as the Sort_ColNm/Sort_Type slots of a
    ''' condition.
    ''' </summary>
    Public gintFK12_SortCol(2) As String                        ' ソート列
    Public gstrFK12_SortType(2) As String                       ' ソート順

    ''' <summary>
    ''' ReadMeisaiExpJoken and WriteMeisaiExpZenkai build their PG_ID filter from this, so it has to
    ''' hold the calling screen's PGID before either of them runs.
    ''' </summary>
    Public gstrFK12_OwnerPgid As String                         ' 呼出元ユーザーコントロールのPGID
    Public gstrFK12_OwnerJpnName As String                      ' 呼出元ユーザーコントロールの画面名
    Public gintFK12_ExportType As Integer                       ' 呼出元のエクスポートファイル
    Public gusrFK12_ColSelect() As gtypExpCol                   ' 現在選択中の列
    Public gstrFK12_ExportFileNm As String                      ' エクスポートファイル名

    ''' <summary>
    ''' Column and condition lists for the edit/processing export; the Pivt fields below hold the
    ''' same state for the pivot-table export.
    ''' </summary>
    Public gusrFK12_ColEdit As List(Of gtypExpCol)
    Public gusrFK12_JokenEdit As List(Of gtypExpJoken)
    Public gstrFK12_ZenkaiFileEdit As String                    ' 編集加工用の前回選択ファイル

    ''' <summary>
    ''' Declared Integer; WriteMeisaiExpZenkai stores it as text in UNYO_VAL, e.g. index 2 is saved
    ''' as "2".
    ''' </summary>
    Public gstrFK12_ZenkaiJokenEdit As Integer                  ' 編集加工用の前回選択条件インデックス
    Public gusrFK12_ColPivt As List(Of gtypExpCol)
    Public gusrFK12_JokenPivt As List(Of gtypExpJoken)
    Public gstrFK12_ZenkaiFilePivt As String                    ' ピボットテーブル用の前回選択ファイル

    Public gstrFK12_ZenkaiJokenPivt As Integer                  ' ピボットテーブル用の前回選択条件インデックス

    ' エクスポートの保存条件を読み込む
    Public Function ReadMeisaiExpJoken(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New StringBuilder
        Const Const_Func As String = "ReadMeisaiExpJoken"
        ' Stays -255 unless the query succeeds, so an early exit or an exception returns -255.
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            ' SQL組み立て
            strSQL.Append("SELECT ")
            strSQL.Append(" UNYO_KEY, KEY_NM, UNYO_VAL, ")
            strSQL.Append(" BIKOU_1, BIKOU_2, BIKOU_3 ")
            strSQL.Append("FROM C15_UNYO ")
            strSQL.Append("WHERE")
            ' In LIKE, '_' matches any single character, so 'Exp_%' returns every key made of Exp,
            ' one more character and anything after it. That covers all edit, pivot and Zenkai
            ' keys of this user and screen.
            strSQL.Append(" UNYO_KEY LIKE 'Exp_%' AND ")
            strSQL.Append(" PG_ID ='" & Replace(gstrFK12_OwnerPgid, "'", "''") & "' AND ")
            strSQL.Append(" TAN_CD ='" & gstrInpMan & "' AND ")
            strSQL.Append(" KAISYA_CD ='" & gstrKaiCd & "' ")

            ' PO_ds receives the selected rows. A negative result counts as failure and leaves
            ' intRtn at -255.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "ｴｸｽﾎﾟｰﾄの保存条件の読み込みに失敗しました"
                Exit Function
            End If

            intRtn = 0
        Catch ex As Exception
            ' GetFrame(0) is the current method, so the message ends with this module's type name
            ' and the name of the method that failed.
            Dim sf As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod.Name
        End Try
        Return intRtn
    End Function

    ' 前回選択した条件番号と出力ファイルを保存する
    Public Function WriteMeisaiExpZenkai(ByRef PO_ErrMsg As String) As Integer
        Const Const_Func As String = "WriteMeisaiExpZenkai"
        Dim strSQL As New StringBuilder
        Dim ret As Com01Def.Com01Err
        Dim intRecCount As Integer
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            ' Only cases 0 to 3 do any work: at i = 4 Case Else leaves the loop, so exactly four
            ' keys are written. Storing another key means adding another case.
            For i As Integer = 0 To 100
                Dim vKey As String
                Dim vKeyNm As String
                Dim vVal As String

                Select Case i
                    Case 0
                        vKey = "Exp_Edit_ZenkaiJokenIdx"    ' ユーザーが選択していた条件番号
                        vKeyNm = "編集加工用前回選択条件番号"
                        ' The Integer index is converted implicitly to text here, which compiles
                        ' only with Option Strict off.
                        vVal = gstrFK12_ZenkaiJokenEdit
                    Case 1
                        vKey = "Exp_Pivt_ZenkaiJokenIdx"    ' ユーザーが選択していた条件番号
                        vKeyNm = "ピボットテーブル用前回選択条件番号"
                        vVal = gstrFK12_ZenkaiJokenPivt
                    Case 2
                        vKey = "Exp_Edit_ZenkaiFile"        ' ユーザーが前回選択した出力ファイル
                        vKeyNm = "編集加工用前回出力ファイルパス"
                        vVal = gstrFK12_ZenkaiFileEdit
                    Case 3
                        vKey = "Exp_Pivt_ZenkaiFile"        ' ユーザーが前回選択した出力ファイル
                        vKeyNm = "ピボットテーブル用前回出力ファイルパス"
                        vVal = gstrFK12_ZenkaiFilePivt
                    Case Else
                        Exit For
                End Select

                ' Clearing the builder on each pass stops the previous key's statement from
                ' staying in front of the new one.
                strSQL.Length = 0
                strSQL.Append("UPDATE C15_UNYO SET ")
                strSQL.Append(" UNYO_VAL = '" & Replace(vVal, "'", "''") & "', ")
                strSQL.Append(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', ")
                strSQL.Append(" INPMAN = '" & gstrInpMan & "', ")
                ' CNTER is incremented on every update; the INSERT below does not set it.
                strSQL.Append(" CNTER = (CNTER+1)  ")
                strSQL.Append("WHERE")
                strSQL.Append(" UNYO_KEY = '" & Replace(vKey, "'", "''") & "' AND ")
                strSQL.Append(" PG_ID = '" & Replace(gstrFK12_OwnerPgid, "'", "''") & "' AND ")
                strSQL.Append(" TAN_CD = '" & gstrInpMan & "' AND ")
                strSQL.Append(" KAISYA_CD = '" & gstrKaiCd & "' ")

                ' Upsert: the UPDATE runs first. If it succeeds but touches a number of rows other
                ' than one (for example 0 on a user's first save), the row is inserted instead.
                ret = gcnnMain.RunSql(strSQL.ToString, intRecCount)
                If ret = Com01Def.Com01Err.Ok And intRecCount <> 1 Then
                    strSQL.Length = 0
                    strSQL.Append("INSERT INTO C15_UNYO (")
                    strSQL.Append(" KAISYA_CD, PG_ID, TAN_CD,")
                    strSQL.Append(" UNYO_KEY, ")
                    strSQL.Append(" UNYO_VAL, ")
                    strSQL.Append(" TRK_YMD , ")
                    strSQL.Append(" MNT_YMD , ")
                    strSQL.Append(" INPMAN ")
                    strSQL.Append(") VALUES (")
                    ' The inserted row sets company, PGID, user, key, value, both timestamps and
                    ' INPMAN; KEY_NM is not written, and vKeyNm appears only in error messages.
                    strSQL.Append(" '" & gstrKaiCd & "', '" & Replace(gstrFK12_OwnerPgid, "'", "''") & "', '" & gstrInpMan & "', ")
                    strSQL.Append(" '" & Replace(vKey, "'", "''") & "', ")
                    strSQL.Append(" '" & Replace(vVal, "'", "''") & "', ")
                    strSQL.Append(" '" & gcnnMain.GetSvrTime(False) & "', ")
                    strSQL.Append(" '" & gcnnMain.GetSvrTime(False) & "', ")
                    strSQL.Append(" '" & gstrInpMan & "') ")

                    ret = gcnnMain.RunSql(strSQL.ToString, intRecCount)
                    ' A failed insert stops the loop at this key. Keys written on earlier passes
                    ' stay written, and the function returns -255.
                    If ret < 0 Then
                        PO_ErrMsg = "ｴｸｽﾎﾟｰﾄの保存条件の追加に失敗しました(" & vKeyNm & ")"
                        Exit Function
                    End If
                ElseIf ret < 0 Then
                    PO_ErrMsg = "ｴｸｽﾎﾟｰﾄの保存条件の更新に失敗しました(" & vKeyNm & ")"
                    Exit Function
                End If
            Next

            intRtn = 0
        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod.Name
        End Try
        Return intRtn
    End Function

    ' 個々のエクスポート条件を削除する
    '   PI_EditOrPivt : 0=編集加工用
    '                 : 1=ピボットテーブル用
    '   PO_ErrMsg : エラーメッセージ
    '   戻り値 : 0=正常, 0以外=エラー
    Public Function DeleteExportJokenFromDB(ByVal PI_EditOrPivt As Integer, ByRef PO_ErrMsg As String) As Integer
        Const Const_Func As String = "DeleteJokenFromDB"
        Dim intRtn As Integer = -255
        Dim strSQL As New StringBuilder

        Try
            PO_ErrMsg = ""

            ' 条件の削除
            strSQL.Append("DELETE FROM C15_UNYO WHERE ")
            ' 0 selects the edit rows; any other value selects the pivot rows.
            If PI_EditOrPivt = 0 Then
                ' Because '_' is a LIKE wildcard, 'Exp_Edit_%' matches every key that starts with
                ' Exp_Edit followed by at least one more character, e.g. Exp_Edit3_SelCol as well
                ' as Exp_Edit_ZenkaiFile.
                strSQL.Append(" UNYO_KEY LIKE 'Exp_Edit_%' AND ")
            Else
                strSQL.Append(" UNYO_KEY LIKE 'Exp_Pivt_%' AND ")
            End If
            strSQL.Append(" TAN_CD = '" & gstrInpMan & "' AND ")
            ' Uses the fixed PGID 'LU44', the same one under which SaveExportJokenToDB and its
            ' helpers write.
            strSQL.Append(" PG_ID = 'LU44' AND ")
            strSQL.Append(" KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Any nonzero result from RunSql, positive or negative, counts as failure.
            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "条件の削除に失敗しました。"
                Exit Function
            End If

            intRtn = 0
        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod.Name
        End Try
        Return intRtn
    End Function

    ''' <summary>
    ''' Writes one saved condition as three C15_UNYO rows under PGID LU44. PI_EditOrPivt 0 means
    ''' edit and any other value means pivot; PI_HozonNo numbers the saved slot.
    ''' </summary>
    Public Function SaveExportJokenToDB(ByVal PI_HozonNo As Integer, ByVal PI_EditOrPivt As Integer, ByRef PI_Joken As gtypExpJoken, ByRef PO_ErrMsg As String) As Integer
        Const Const_Func As String = "SaveExportJokenToDB"
        Dim intRtn As Integer = -255
        Dim strSQL As New StringBuilder
        Dim ds As DataSet = Nothing
        Dim strPrefix As String

        Try
            PO_ErrMsg = ""
            ' Builds the key prefix for this slot. For example, PI_HozonNo = 3 with edit gives
            ' Exp_Edit3_, so the rows written below are Exp_Edit3_JokenNm, Exp_Edit3_SelCol and
            ' Exp_Edit3_Sort.
            If PI_EditOrPivt = 0 Then
                strPrefix = GC_PREFIX_EDIT & PI_HozonNo & "_"
            Else
                strPrefix = GC_PREFIX_PIVT & PI_HozonNo & "_"
            End If

            ' 更新ロック
            strSQL.Append("SELECT * FROM C15_UNYO WITH (UPDLOCK) WHERE ")
            strSQL.Append(" TAN_CD = '" & gstrInpMan & "' AND ")
            strSQL.Append(" PG_ID = 'LU44' AND ")
            strSQL.Append(" KAISYA_CD = '" & gstrKaiCd & "' ")

            ds = New DataSet()
            If gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "") < 0 Then
                PO_ErrMsg = "運用設定マスタのロックに失敗しました。"
                Exit Function
            End If

            ds.Dispose()
            ds = Nothing

            ' 条件名称を保存
            If FK01_WriteUnyoInfo("LU44", gstrInpMan, strPrefix & "JokenNm", PI_Joken.JkNm, PO_ErrMsg, True, True, "", "", "") < 0 Then Exit Function

            ' エクセルに出力する項目
            If SaveExportJoken_SelCol(strPrefix, PI_Joken, PO_ErrMsg) < 0 Then Exit Function

            ' ソート条件を保存
            If SaveExportJoken_Sort(strPrefix, PI_Joken, PO_ErrMsg) < 0 Then Exit Function

            ' Reached only after the name, column and sort rows have all been written. The first
            ' step that fails exits with -255 and leaves its own message in PO_ErrMsg.
            intRtn = 0
        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod.Name
        End Try
        Return intRtn
    End Function

    ' 選択された列コードのリスト
    Public Function SaveExportJoken_SelCol(ByVal PI_Prefix As String, ByRef PI_Joken As gtypExpJoken, ByRef PO_ErrMsg As String) As Integer
        Const Const_Func As String = "SaveExportJoken_SelCol"
        Dim intRtn As Integer = -255
        Dim strSQL As New StringBuilder
        Dim strval1, strval2, strval3, strval4 As Char()
        Dim StrSendJok As StringBuilder
        Dim vlen As Integer


        Try
            PO_ErrMsg = ""
            StrSendJok = New StringBuilder()
            strval1 = New Char(254) {}
            strval2 = New Char(254) {}
            strval3 = New Char(254) {}
            strval4 = New Char(254) {}

            ' JkColNm is stored as one string spread over up to four 255-character columns:
            ' UNYO_VAL, BIKOU_1, BIKOU_2 and BIKOU_3.
            StrSendJok.Append(PI_Joken.JkColNm)
            vlen = GetByteLength(StrSendJok.ToString)
            ' The limit is checked on the byte length that GetByteLength reports: 1020 is four
            ' times 255. Longer input is rejected before anything is written.
            If vlen > 1020 Then
                '項目の文字数が規定値を超えています！
                PO_ErrMsg = "選択列の文字数が規定値を超えています"
                Exit Function
            End If
            ' The split below works on characters, so take the character count here.
            vlen = StrSendJok.Length

            strSQL.Length = 0
            strSQL.Append("INSERT INTO C15_UNYO ")
            strSQL.Append("(")
            strSQL.Append(" KAISYA_CD, PG_ID, TAN_CD,")
            strSQL.Append(" UNYO_KEY, ")
            strSQL.Append(" KEY_NM, ")
            strSQL.Append(" UNYO_VAL, ")
            strSQL.Append(" BIKOU_1, ")
            strSQL.Append(" BIKOU_2, ")
            strSQL.Append(" BIKOU_3, ")
            strSQL.Append(" TRK_YMD , ")
            strSQL.Append(" MNT_YMD , ")
            strSQL.Append(" INPMAN ")
            strSQL.Append(") VALUES ( ")
            strSQL.Append("'" & gstrKaiCd & "', 'LU44', '" & gstrInpMan & "', ")
            strSQL.Append("'" & Replace(PI_Prefix, "'", "''") & "SelCol', ")
            strSQL.Append("'" & Replace(PI_Prefix, "'", "''") & "選択列', ")
            ' Cuts the string into 255-character chunks. For example, 600 characters take the vlen
            ' > 510 branch: characters 0 to 254 go to UNYO_VAL, 255 to 509 to BIKOU_1, the last 90
            ' to BIKOU_2, and BIKOU_3 gets ''.
            If vlen > 765 Then

                '切れた文字列を格納
                strSQL.Append("'" & Replace(StrSendJok.ToString.Substring(0, 255), "'", "''") & "' , ")
                strSQL.Append("'" & Replace(StrSendJok.ToString.Substring(255, 255), "'", "''") & "' , ")
                strSQL.Append("'" & Replace(StrSendJok.ToString.Substring(510, 255), "'", "''") & "' , ")
                strSQL.Append("'" & Replace(StrSendJok.ToString.Substring(765, (vlen - 765)), "'", "''") & "' , ")

            ElseIf vlen > 510 Then

                '切れた文字列を格納
                strSQL.Append("'" & Replace(StrSendJok.ToString.Substring(0, 255), "'", "''") & "' , ")
                strSQL.Append("'" & Replace(StrSendJok.ToString.Substring(255, 255), "'", "''") & "' , ")
                strSQL.Append("'" & Replace(StrSendJok.ToString.Substring(510, (vlen - 510)), "'", "''") & "' , ")
                strSQL.Append("'' , ")

            ElseIf vlen > 255 Then

                '切れた文字列を格納
                strSQL.Append("'" & Replace(StrSendJok.ToString.Substring(0, 255), "'", "''") & "' , ")
                strSQL.Append("'" & Replace(StrSendJok.ToString.Substring(255, (vlen - 255)), "'", "''") & "' , ")
                strSQL.Append("'' , ")
                strSQL.Append("'' , ")

            Else

                '文字列を格納
                strSQL.Append("'" & Replace(StrSendJok.ToString.Substring(0, vlen), "'", "''") & "' , ")
                strSQL.Append("'' , ")
                strSQL.Append("'' , ")
                strSQL.Append("'' , ")

            End If
            strSQL.Append("'" & gcnnMain.GetSvrTime(False) & "', ")
            strSQL.Append("'" & gcnnMain.GetSvrTime(False) & "', ")
            strSQL.Append("'" & gstrInpMan & "' ")
            strSQL.Append(")")

            ' Any nonzero RunSql result counts as failure and leaves the return value at -255.
            If gcnnMain.RunSql(strSQL.ToString(), 0) <> 0 Then
                PO_ErrMsg = "運用設定マスタの追加に失敗しました。"
                Exit Function
            End If

            intRtn = 0
        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod.Name
        End Try
        Return intRtn
    End Function

    ' ソート条件
    Public Function SaveExportJoken_Sort(ByVal PI_Prefix As String, ByRef PI_Joken As gtypExpJoken, ByRef PO_ErrMsg As String) As Integer
        Const Const_Func As String = "SaveExportJoken_Sort"
        Dim intRtn As Integer = -255
        Dim strSQL As New StringBuilder

        Try
            ' Each sort level is stored as type,column in UNYO_VAL, BIKOU_1 and BIKOU_2; a freshly
            ' initialized condition stores "0," three times. BIKOU_3 is not set.
            strSQL.Length = 0
            strSQL.Append("INSERT INTO C15_UNYO ")
            strSQL.Append("(")
            strSQL.Append(" KAISYA_CD, PG_ID, TAN_CD,")
            strSQL.Append(" UNYO_KEY, ")
            strSQL.Append(" KEY_NM, ")
            strSQL.Append(" UNYO_VAL, ")
            strSQL.Append(" BIKOU_1, ")
            strSQL.Append(" BIKOU_2, ")
            strSQL.Append(" TRK_YMD , ")
            strSQL.Append(" MNT_YMD , ")
            strSQL.Append(" INPMAN ")
            strSQL.Append(") VALUES ( ")
            strSQL.Append("'" & gstrKaiCd & "', 'LU44', '" & gstrInpMan & "', ")
            strSQL.Append("'" & Replace(PI_Prefix, "'", "''") & "Sort', ")
            strSQL.Append("'" & Replace(PI_Prefix, "'", "''") & "ソート', ")
            ' Needs at least three elements in both Sort_Type and Sort_ColNm, as Initialize
            ' provides. Arrays left as Nothing raise an exception, which the Catch turns into
            ' PO_ErrMsg.
            strSQL.Append(" '" & Replace(PI_Joken.Sort_Type(0), "'", "''") & "," & Replace(PI_Joken.Sort_ColNm(0), "'", "''") & "', ")
            strSQL.Append(" '" & Replace(PI_Joken.Sort_Type(1), "'", "''") & "," & Replace(PI_Joken.Sort_ColNm(1), "'", "''") & "', ")
            strSQL.Append(" '" & Replace(PI_Joken.Sort_Type(2), "'", "''") & "," & Replace(PI_Joken.Sort_ColNm(2), "'", "''") & "', ")
            strSQL.Append("'" & gcnnMain.GetSvrTime(False) & "', ")
            strSQL.Append("'" & gcnnMain.GetSvrTime(False) & "', ")
            strSQL.Append("'" & gstrInpMan & "' ")
            strSQL.Append(")")

            If gcnnMain.RunSql(strSQL.ToString(), 0) <> 0 Then
                PO_ErrMsg = "運用設定マスタの追加に失敗しました。"
                Exit Function
            End If

            intRtn = 0
        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod.Name
        End Try
        Return intRtn
    End Function

    '出力項目の区分値(加工明細表の出力項目で使用)
    Public Enum enmKAKOU_FL As Integer
        ''' <summary>
        ''' Each of these flag enums defines only its zero value here.
        ''' </summary>
        IRAISyo = 0     '依頼
    End Enum
    Public Enum enmZAISHU_FL As Integer
        JISYA = 0       '自社
    End Enum
    Public Enum enmSCRAP_FL As Integer
        HOUKATU = 0     '算出しない
    End Enum
    Public Enum enmLOT_FL As Integer
        NOMAL = 0       '通常商品
    End Enum

End Module
