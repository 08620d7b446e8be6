' Supplies the private value types, enums and delegates that the production-slip form passes
' between its routines, plus four helpers that work on the form's grid, database connection and
' header fields. Each structure has an Initialize method that resets its fields to fixed defaults,
' and callers use it before reuse. MakeSunpouMoji turns one typJyuMei into a one-line label.
' ResetInsu_AllLine walks the detail grid in blocks of m_SpdInfo.DanSuu rows. Seek_D21_HTU_HD_2
' checks whether a header row exists, and MoveDenpyo steps to the neighbouring slip number,
' reloads it and switches m_Mode. The routines collect their errors in a message string and show
' it once in Finally.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Permission flags for the screen. ResetInsu_AllLine reads RowAdd to decide whether the last
    ''' grid block is an entry block to skip.
    ''' </summary>
    Private Structure typGamenKyoka
        Dim EditValue As Boolean
        Dim RowAdd As Boolean
        Dim RowIns As Boolean
        Dim RowDel As Boolean
        Dim RowMov As Boolean
        Dim DbKousin As Boolean
        ''' <summary>
        ''' Resets every permission to True, so a fresh instance allows everything until a caller
        ''' turns flags off.
        ''' </summary>
        Public Sub Initialize()
            EditValue = True
            RowAdd = True
            RowIns = True
            RowDel = True
            RowMov = True
            DbKousin = True
        End Sub
    End Structure

    ''' <summary>
    ''' Stock figures for one item, as the field comments describe; Initialize zeroes all nine
    ''' values, including Std_Sunpou.
    ''' </summary>
    Private Structure typGenZaiko
        Dim JituSur As Decimal          '実在庫数量
        Dim JituJur As Decimal          '実在庫重量

        Dim YukoSur As Decimal          '有効在庫数量
        Dim YukoJur As Decimal          '有効在庫重量

        Dim SaiteiZai_Sur As Decimal    '最低在庫範囲外数量
        Dim SaidaiZai_Sur As Decimal    '最高在庫範囲外数量

        Dim SaiteiZai_Jur As Decimal    '最低在庫範囲外重量
        Dim SaidaiZai_Jur As Decimal    '最高在庫範囲外重量

        Dim Std_Sunpou As Decimal       '有効在庫計算の時に必要な標準寸法

        Public Sub Initialize()
            JituSur = 0
            JituJur = 0
            YukoSur = 0
            YukoJur = 0
            SaiteiZai_Sur = 0
            SaidaiZai_Sur = 0
            SaiteiZai_Jur = 0
            SaidaiZai_Jur = 0
            Std_Sunpou = 0
        End Sub
    End Structure

    Private Structure typBdTotal
        ''' <summary>内訳のある行数</summary>
        Dim LineCnt As Integer
        ''' <summary>内訳のある行の合計金額</summary>
        Dim KIN As Decimal
        Public Sub Initialize()
            LineCnt = 0
            KIN = 0
        End Sub

    End Structure

    ''' <summary>
    ''' The slip record the form is working on. MoveDenpyo fills DATA_NO, JDATA_NO and MEMO from a
    ''' loaded header and calls Initialize when no header is found; JMEI_SEQ and PRD_STATE are left
    ''' untouched there.
    ''' </summary>
    Private Structure typTarget
        Dim DATA_NO As Integer
        Dim JDATA_NO As Integer
        Dim JMEI_SEQ As Integer
        Dim PRD_STATE As FKDef.genmPrdState
        Dim MEMO As String
        ''' <summary>
        ''' Defaults PRD_STATE to genmPrdState.Mi rather than to the enum's zero value.
        ''' </summary>
        Public Sub Initialize()
            DATA_NO = 0
            JDATA_NO = 0
            JMEI_SEQ = 0
            PRD_STATE = FKDef.genmPrdState.Mi
            MEMO = ""
        End Sub
    End Structure

    Private Structure typKjnDate
        Dim StartUpSysYmd As String
        Dim GenkaKjnYmd As String
        Dim ZaikoKjnYmd As String
        Dim DefaultDenYmd As String
        ''' <summary>
        ''' Clears three of the four dates; StartUpSysYmd is not reset and keeps its value across
        ''' calls.
        ''' </summary>
        Public Sub Initialize()
            GenkaKjnYmd = ""
            ZaikoKjnYmd = ""
            DefaultDenYmd = ""
        End Sub
    End Structure

    Private Structure typPreVal
        Dim GenkaKjnYmd As String
        Dim ZaikoKjnYmd As String
        Public Sub Initialize()
            GenkaKjnYmd = ""
            ZaikoKjnYmd = ""
        End Sub
    End Structure

    Private Structure typDoujiHtuSiji
        Dim SyoriType As enmDoujiHtuType
        Dim SIRSK_CD As String
        Dim MEI_SEQ As List(Of Integer)
        Dim HDATA_NO As Integer
        ''' <summary>
        ''' Assigns a new list so that a reset instance no longer shares the list object that copies
        ''' of the structure may still hold, since List is a reference type.
        ''' </summary>
        Public Sub Initialize()
            SyoriType = enmDoujiHtuType.Add
            SIRSK_CD = ""
            MEI_SEQ = New List(Of Integer)
            MEI_SEQ.Clear()
            HDATA_NO = 0
        End Sub
    End Structure

    Private Enum enmDoujiHtuType
        Add = 0
        Edit = 1
        Delete = 2
    End Enum

    ''' <summary>
    ''' Result of one background insert, update or delete; FocusRow, FocusCol and FocusCtl record
    ''' where input focus should go afterwards.
    ''' </summary>
    Private Structure typBgKousinInfo
        Dim TaskType As bgKousinType
        Dim MntYmd As String
        Dim Result As bgKousinResult
        Dim ErrMsg As String
        Dim SaiWrnMsg As String
        Dim FocusRow As Integer
        Dim FocusCol As Integer
        Dim FocusCtl As Control
        ''' <summary>
        ''' Result starts as Err, so a task that never records an outcome reads as failed; -1 for
        ''' FocusRow and FocusCol means no cell is chosen.
        ''' </summary>
        Public Sub Initialize()
            TaskType = bgKousinType.Empty
            MntYmd = ""
            Result = bgKousinResult.Err
            ErrMsg = ""
            SaiWrnMsg = ""
            FocusRow = -1
            FocusCol = -1
            FocusCtl = Nothing
        End Sub
    End Structure

    Private Enum bgKousinType
        Empty = 0
        DataInsert = 1
        DataUpdate = 2
        DataDelete = 3
    End Enum

    Private Enum bgKousinResult
        Ok = 0
        Warikomi = 1
        Err = 2
    End Enum

    ''' <summary>
    ''' State for starting an external program: IsEntryOk and IsKickOk record the lock step and the
    ''' launch step separately.
    ''' </summary>
    Private Structure typBgKickInfo
        Dim TaskType As bgKickType          'タスクタイプ
        Dim TargetPgId As String            '対象ｱｾﾝﾌﾞﾘID
        Dim TargetPgNm As String            '対象ｱｾﾝﾌﾞﾘ名

        Dim TargetExeNm As String           '対象処理名(40:速スタ, 50:注文振分...)

        Dim ExeFullPath As String           'Exeファイル名(フルパス)
        Dim ExeCmdLine As String            'Exe起動パラメータ

        Dim DoujiHtuIdx As Integer
        Dim IsEntryOk As Boolean            '資源ロック
        Dim IsKickOk As Boolean             'Exe起動

        Dim ErrMsg As String                'Exe起動失敗のとき,セットされる
        Public Sub Initialize()
            TaskType = bgKickType.Empty
            TargetPgId = ""
            TargetPgNm = ""
            TargetExeNm = ""
            ExeFullPath = ""
            ExeCmdLine = ""
            ' -1 marks that no DoujiHtuIdx entry is linked yet.
            DoujiHtuIdx = -1
            IsEntryOk = False
            IsKickOk = False
            ErrMsg = ""
        End Sub
    End Structure

    Private Enum bgKickType
        Empty = 0
        Sokuden = 1
        HtuInp = 2
    End Enum

    Private Enum bgKickResult
        Ok = 0
        Err = 1
    End Enum

    Private Enum enmSokudenType
        None = 0
        PrdLst = 1
    End Enum

    ''' <summary>
    ''' One order-detail row with its header keys (Hd_ prefix); MakeSunpouMoji reads LINE_NO, the
    ''' Hin_ names, the four SUNPOU values and NOUKI_YMD.
    ''' </summary>
    Private Structure typJyuMei
        Dim Hd_JDATA_NO As Integer
        Dim Hd_JYU_NO As String
        Dim Hd_CNTER As Integer
        Dim JMEI_SEQ As Integer
        Dim LINE_NO As Integer
        Dim DENKU_CD As String
        Dim SOUKO_CD As String
        Dim HIN_CD As String
        Dim HIN_NM1 As String
        Dim KIKAKU As String
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_3 As Decimal
        Dim SUNPOU_4 As Decimal
        Dim TANI_JUR As Decimal
        Dim INSU As Decimal
        Dim TANI_NM As String
        Dim JUR As Decimal
        Dim TANKA As Decimal
        Dim KIN As Decimal
        Dim NOUKI_YMD As String
        Dim Hin_HIN_NM_1 As String
        Dim Hin_HIN_NM_2 As String
        Public Sub Initialize()
            Hd_JDATA_NO = 0
            Hd_JYU_NO = ""
            Hd_CNTER = 0
            JMEI_SEQ = 0
            LINE_NO = 0
            DENKU_CD = ""
            SOUKO_CD = ""
            HIN_CD = ""
            HIN_NM1 = ""
            KIKAKU = ""
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
            TANI_JUR = 0
            INSU = 0
            TANI_NM = ""
            JUR = 0
            TANKA = 0
            KIN = 0
            NOUKI_YMD = ""
            Hin_HIN_NM_1 = ""
            Hin_HIN_NM_2 = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Picks which line of a detail block SpdInput_On_Insu marks as entered; All is -1 so it cannot
    ''' collide with the three row kinds.
    ''' </summary>
    Private Enum enmSpdOneMeisaiKbn
        All = -1
        ZaiLine = 0
        KouLine = 1
        NyuLine = 2
    End Enum

    ''' <summary>
    ''' Both delegates take sender ByRef, so a handler can replace the caller's reference.
    ''' </summary>
    Public Delegate Sub AfterBgwKickEventHandler(ByRef sender As Object)
    Public Delegate Sub AfterBgwKousinEventHandler(ByRef sender As Object)

    ''' <summary>
    ''' MoveDenpyo reduces every add or edit mode to Edit_1 and every delete mode to Delete_1 before
    ''' loading, then moves on to Edit_2 or Delete_2; InitErr matches no case there, so the mode is
    ''' left unchanged.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Add_1 = 1
        Edit_1 = 2
        Delete_1 = 3
        Add_2 = 4
        Edit_2 = 5
        Delete_2 = 6
    End Enum

    ''' <summary>
    ''' Builds a label of the form line no, item name, optional spec, dimensions and due date, using
    ''' the ● markers and full-width colons.
    ''' </summary>
    Private Function MakeSunpouMoji(ByVal PI_typJyuMei As typJyuMei) As String
        Dim rtnString As String

        Dim sunpou As String = ""

        rtnString = "●行No：" & PI_typJyuMei.LINE_NO
        rtnString = rtnString & "  ●品名：" & PI_typJyuMei.Hin_HIN_NM_1
        ' The spec part, titled with gstrKIKAKU_TITLE, appears only when Hin_HIN_NM_2 is not blank
        ' after trimming.
        If Trim(PI_typJyuMei.Hin_HIN_NM_2) <> "" Then
            rtnString = rtnString & "  ●" & gstrKIKAKU_TITLE & "：" & PI_typJyuMei.Hin_HIN_NM_2
        End If

        If PI_typJyuMei.SUNPOU_1 <> 0 Then
            ' Each dimension is formatted to two digits, then trailing zeros and then a trailing
            ' dot are removed, so formatted text 12.50 becomes 12.5 and 300.00 becomes 300.
            sunpou = sunpou & ToCurrency(ToEffectiveDigit_Zero(Str(PI_typJyuMei.SUNPOU_1), 2)).TrimEnd("0"c).TrimEnd("."c)
        End If
        ' The " x " separator is added only once some earlier dimension has been written. With
        ' SUNPOU_1 = 0, SUNPOU_2 = 12.5 and SUNPOU_3 = 300, the result is "12.5 x 300" with no
        ' leading separator; zero dimensions are skipped wherever they occur.
        If sunpou <> "" Then
            If PI_typJyuMei.SUNPOU_2 <> 0 Then
                sunpou = sunpou & " x " & ToCurrency(ToEffectiveDigit_Zero(Str(PI_typJyuMei.SUNPOU_2), 2)).TrimEnd("0"c).TrimEnd("."c)
            End If
        Else
            If PI_typJyuMei.SUNPOU_2 <> 0 Then
                sunpou = sunpou & ToCurrency(ToEffectiveDigit_Zero(Str(PI_typJyuMei.SUNPOU_2), 2)).TrimEnd("0"c).TrimEnd("."c)
            End If
        End If
        If sunpou <> "" Then
            If PI_typJyuMei.SUNPOU_3 <> 0 Then
                sunpou = sunpou & " x " & ToCurrency(ToEffectiveDigit_Zero(Str(PI_typJyuMei.SUNPOU_3), 2)).TrimEnd("0"c).TrimEnd("."c)
            End If
        Else
            If PI_typJyuMei.SUNPOU_3 <> 0 Then
                sunpou = sunpou & ToCurrency(ToEffectiveDigit_Zero(Str(PI_typJyuMei.SUNPOU_3), 2)).TrimEnd("0"c).TrimEnd("."c)
            End If
        End If
        If sunpou <> "" Then
            If PI_typJyuMei.SUNPOU_4 <> 0 Then
                sunpou = sunpou & " x " & ToCurrency(ToEffectiveDigit_Zero(Str(PI_typJyuMei.SUNPOU_4), 2)).TrimEnd("0"c).TrimEnd("."c)
            End If
        Else
            If PI_typJyuMei.SUNPOU_4 <> 0 Then
                sunpou = sunpou & ToCurrency(ToEffectiveDigit_Zero(Str(PI_typJyuMei.SUNPOU_4), 2)).TrimEnd("0"c).TrimEnd("."c)
            End If
        End If

        ' The dimension heading is always appended, even when all four values are zero and sunpou
        ' is empty.
        rtnString = rtnString & "  ●寸法：" & sunpou
        rtnString = rtnString & "  ●納期：" & Com06_DayFmt(PI_typJyuMei.NOUKI_YMD)

        Return rtnString

    End Function

    ''' <summary>
    ''' Recomputes the count for every grid block that has a stock code, using PI_PrdSur, and
    ''' returns True if any block was marked as entered.
    ''' </summary>
    Private Function ResetInsu_AllLine(ByVal PI_PrdSur As Decimal) As Boolean
        Dim WK_ERR_MSG As String = ""
        ResetInsu_AllLine = False
        Dim rowIdx As Integer
        Dim max_row As Integer

        Dim mirnyu_chk As Boolean   '未入力があればT:入力されていればF
        Dim zai_deta_chk As Boolean   '在庫検索値を設定したのかどうかをチェックする

        Dim TMP_INSU As Decimal 'クリアーの為ローカル変数定義
        Dim tmpJuuryouHosei As Decimal

        Try
            '最終行の位置を取得
            max_row = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd = True Then
                max_row = max_row - m_SpdInfo.DanSuu
            End If

            With m_SpdInfo
                ' The loop steps one block at a time up to the start row of the last block. With
                ' max_row 8 and DanSuu 3 the bound is 8 - 3 + 1 = 6, so rowIdx takes 0, 3 and 6.
                ' Fld(n).Dan is the row offset inside a block and Fld(n).Retu is the column.
                For rowIdx = 0 To (max_row - m_SpdInfo.DanSuu + 1) Step .DanSuu
                    ' The flags are reset per block, so only a write made in this block can
                    ' trigger SpdInput_On_Insu below.
                    mirnyu_chk = False
                    zai_deta_chk = False
                    Dim koujyo_chk As Integer = 0

                    Dim KoujyoChkFlg As Boolean = GetCellValue_Boolean(spd1_Main, rowIdx + .Fld(0).Dan, .Fld(0).Retu) '控除

                    Dim zai_cd_val As String        'デリゲートコールの場合は、PG上のデータで設定された在庫コード
                    zai_cd_val = GetCellValue_String(spd1_Main, rowIdx + .Fld(3).Dan, .Fld(3).Retu) '在庫コード

                    Dim zai_uri_val As Decimal      'デリゲートコールの場合は、PG上のデータで設定された在庫区分
                    zai_uri_val = GetCellValue_Decimal(spd1_Main, rowIdx + .Fld(12).Dan, .Fld(12).Retu) '在庫区分データ
                    tmpJuuryouHosei = zai_uri_val

                    Dim yoritu_kbn_val As FKDef.genmZaikoYouhi    '在庫用法
                    yoritu_kbn_val = GetCellValue_Integer(spd1_Main, rowIdx + .Fld(53).Dan, .Fld(53).Retu)

                    ' Blocks whose stock-code cell is blank are not recalculated and produce no
                    ' marks.
                    If zai_cd_val.Trim <> "" Then

                        '入数の再計算
                        AutoCalc_Insu(PI_PrdSur, tmpJuuryouHosei, TMP_INSU)
                        ''上記入数の再計算によって入り数がクリアーされたら材料行の入数もクリアーする
                        SetCellValue_Decimal(spd1_Main, rowIdx + .Fld(25).Dan, .Fld(25).Retu, TMP_INSU, mirnyu_chk)

                        '入り数が取得出来たら工程行の入数を設定
                        If yoritu_kbn_val = FKDef.genmZaikoYouhi.Need Then
                            SetCellValue_Decimal(spd1_Main, rowIdx + .Fld(13).Dan, .Fld(13).Retu, TMP_INSU, zai_deta_chk)
                        End If
                    End If

                    If mirnyu_chk = True Then
                        '未入力があればその行を入力したものとして扱う
                        SpdInput_On_Insu(rowIdx, enmSpdOneMeisaiKbn.KouLine)
                        ResetInsu_AllLine = True
                    End If

                    If zai_deta_chk = True Then
                        '未入力があればその行を入力したものとして扱う
                        SpdInput_On_Insu(rowIdx, enmSpdOneMeisaiKbn.ZaiLine)
                        ResetInsu_AllLine = True
                    End If

                    If koujyo_chk <> 0 Then
                        '工程行の入数を設定したのであれば、その行を入力したものとして扱う
                        SpdInput_On_Insu(rowIdx, enmSpdOneMeisaiKbn.NyuLine)
                        ResetInsu_AllLine = True
                    End If

                Next
            End With

        Catch ex As System.Exception
            ' The message adds the reflected type and name of the method in the current stack
            ' frame. The return value keeps any True already set for earlier blocks.
            Dim mc As New System.Diagnostics.StackTrace()
            Dim rf As System.Diagnostics.StackFrame = mc.GetFrame(0)

            WK_ERR_MSG = ex.Message + "" + vbCrLf + vbCrLf + rf.GetMethod.ReflectedType.ToString + vbCrLf + rf.GetMethod.Name
        Finally
            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns 0 when the header for PI_HDataNo and the current company is found, 15 when
    ''' ExecuteAdapter reports Com01Err.Inv (no data), and -255 on any other failure or exception,
    ''' with PO_ErrMsg set. The data set is used only for this check and is then disposed.
    ''' </summary>
    Private Function Seek_D21_HTU_HD_2(ByVal PI_HDataNo As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim rtnCode As Integer = -255
        Dim err As Com01Def.Com01Err
        Dim wk_SQL As String
        Dim ds As DataSet = Nothing

        Try

            ' Cleared first, so callers get an empty message for both the 0 and 15 results.
            PO_ErrMsg = ""

            'SQL文の作成
            wk_SQL = ""
            wk_SQL = wk_SQL & "SELECT "
            wk_SQL = wk_SQL & " HH.HDATA_NO, HH.HTU_NO "
            wk_SQL = wk_SQL & "FROM "
            wk_SQL = wk_SQL & " D21_HTU_HD AS HH "

            wk_SQL = wk_SQL & "WHERE "
            wk_SQL = wk_SQL & " HH.HDATA_NO = " & PI_HDataNo & " AND "
            ' Single quotes in the company code are doubled before being embedded; the header
            ' number is an Integer and is concatenated directly.
            wk_SQL = wk_SQL & " HH.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            ''データセット生成
            ds = New DataSet

            '検索(SELECT)実行
            err = gcnnMain.ExecuteAdapter(wk_SQL, ds, "")
            If err <> Com01Def.Com01Err.Ok Then
                If err = Com01Def.Com01Err.Inv Then
                    rtnCode = 15  'データなし
                Else
                    PO_ErrMsg = "発注データヘッダの読み込みに失敗しました。"
                End If
                ' Exit Try skips the success assignment, so rtnCode stays 15 or -255, and control
                ' still passes through Finally.
                Exit Try
            End If

            rtnCode = 0

        Catch ex As System.Exception
            Dim mc As New System.Diagnostics.StackTrace()
            Dim rf As System.Diagnostics.StackFrame = mc.GetFrame(0)

            PO_ErrMsg = ex.Message + "" + vbCrLf + vbCrLf + rf.GetMethod.ReflectedType.ToString + vbCrLf + rf.GetMethod.Name

        Finally
            ' Disposal has its own Try so that a failure here cannot change the result already
            ' decided.
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As System.Exception

            End Try
        End Try

        Return rtnCode

    End Function

    ''' <summary>
    ''' PI_ZengoFl 0 moves to the previous slip number; any other value moves to the next. The
    ''' chosen slip is loaded through m_clsPrd and the form is switched to edit or delete view.
    ''' </summary>
    Private Sub MoveDenpyo(ByVal PI_ZengoFl As Integer)
        Dim WK_ERR_MSG As String = ""
        Dim rtn As Integer
        Dim lst As New List(Of CLS_D61_Prd.gtypPrdHd)
        Dim sb As New System.Text.StringBuilder()
        Dim ds As DataSet = Nothing
        Dim wk_DenNo As String = ""
        Dim sei_DenNo As String = ""

        Try

            wk_DenNo = txtDenNo.Text
            ' A blank slip number becomes "999999999", so "previous" finds the highest DEN_NO
            ' below that text; DEN_NO is compared as a quoted string.
            If wk_DenNo.Trim = "" Then wk_DenNo = "999999999"

            If PI_ZengoFl = 0 Then
                sb.Length = 0
                sb.AppendLine("SELECT ")
                sb.AppendLine("DEN_NO ")
                sb.AppendLine("FROM ")
                sb.AppendLine("D61_PRD_HD ")
                sb.AppendLine("WHERE ")
                sb.AppendLine("DEN_NO < '" & Replace(wk_DenNo, "'", "''") & "' AND ")
                sb.AppendLine("KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
                sb.AppendLine("ORDER BY ")
                sb.AppendLine("DEN_NO DESC ")

                ''データセット生成
                ds = New DataSet

                Select Case gcnnMain.ExecuteAdapter(sb.ToString, ds, "")
                    Case Com01Def.Com01Err.Ok
                        ' The first row of the descending result is the nearest smaller slip
                        ' number; the ascending query below gives the nearest larger one.
                        sei_DenNo = CStr(ds.Tables(0).Rows(0).Item("DEN_NO"))
                    Case Com01Def.Com01Err.Inv
                        WK_ERR_MSG = "一番前の伝票です。"
                        ' Exit Sub inside Try still runs Finally, which shows WK_ERR_MSG, so the
                        ' boundary message reaches the user.
                        Exit Sub
                    Case Else
                        WK_ERR_MSG = "生産データの読み込みに失敗しました。"
                        Exit Sub
                End Select

            Else
                sb.Length = 0
                sb.AppendLine("SELECT ")
                sb.AppendLine("DEN_NO ")
                sb.AppendLine("FROM ")
                sb.AppendLine("D61_PRD_HD ")
                sb.AppendLine("WHERE ")
                sb.AppendLine("DEN_NO > '" & Replace(wk_DenNo, "'", "''") & "' AND ")
                sb.AppendLine("KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
                sb.AppendLine("ORDER BY ")
                sb.AppendLine("DEN_NO ASC ")

                ''データセット生成
                ds = New DataSet

                Select Case gcnnMain.ExecuteAdapter(sb.ToString, ds, "")
                    Case Com01Def.Com01Err.Ok
                        sei_DenNo = CStr(ds.Tables(0).Rows(0).Item("DEN_NO"))
                    Case Com01Def.Com01Err.Inv
                        WK_ERR_MSG = "一番後の伝票です。"
                        Exit Sub
                    Case Else
                        WK_ERR_MSG = "生産データの読み込みに失敗しました。"
                        Exit Sub
                End Select

            End If

            Select Case m_Mode
                Case MyMode.Add_1, MyMode.Edit_1, MyMode.Add_2, MyMode.Edit_2
                    ' Confirmation is asked only in add or edit modes while btnF5 is enabled.
                    ' Answering No leaves through Finally with an empty message, so nothing is
                    ' shown and the screen is unchanged.
                    If btnF5.Enabled = True Then
                        If MessageBox.Show("入力内容を破棄し、伝票を移動します。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                            Exit Sub
                        End If
                    End If
                    m_Mode = MyMode.Edit_1
                Case MyMode.Delete_1, MyMode.Delete_2
                    m_Mode = MyMode.Delete_1
            End Select

            ' From and To are both set to the found number, so the query returns only headers with
            ' that exact DEN_NO.
            With m_clsPrd.m_Joken
                .Initialize()
                .DenNo_Fr = sei_DenNo
                .DenNo_To = sei_DenNo
                .OrderBy = "PH.DEN_YMD DESC, PH.DATA_NO DESC"
            End With
            rtn = m_clsPrd.GetDenpyoLst(lst, WK_ERR_MSG, True)
            If rtn = 0 Then
                Dim ri As Integer = 0
                ' ri starts at 0, so the first header is used unless several share the number and
                ' ShowSansyoForDenNo selects another.
                If lst.Count > 1 Then
                    ShowSansyoForDenNo(lst, ri)
                End If

                With lst(ri)
                    txtDenNo.Text = CStr(.DEN_NO)
                    txtJyuNo.Text = .JYU_NO
                    ' Modified flags are cleared after assignment so the loaded values do not
                    ' count as user edits.
                    txtJyuNo.Modified = False
                    txtKanseihinCd.Text = .KANSEIHIN_CD
                    txtKanseihinCd.Modified = False
                    lblKanseihinNm1.Text = .KANSEIHIN_NM1
                    lblKanseihinNm2.Text = .KANSEIHIN_NM2
                End With

                With m_Target
                    .DATA_NO = lst(ri).DATA_NO
                    .JDATA_NO = lst(ri).JDATA_NO
                    .MEMO = lst(ri).MEMO
                End With

            Else
                txtDenNo.Text = ""
                txtJyuNo.Text = ""
                txtJyuNo.Modified = False
                txtKanseihinCd.Text = ""
                txtKanseihinCd.Modified = False
                lblKanseihinNm1.Text = ""
                lblKanseihinNm2.Text = ""

                m_Target.Initialize()

                ' Code 15 (no data) clears the fields silently; for other codes the message is
                ' shown here and then emptied so Finally does not show it a second time.
                If rtn <> 15 Then
                    MessageBox.Show(WK_ERR_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    WK_ERR_MSG = ""
                End If
            End If
            txtDenNo.Modified = False
            lblDenNo_Title.Text = "伝票No"

            ' After loading, Edit_1 leads to SubModeEdit_2(Edit_2) and Delete_1 to
            ' SubModeEdit_2(Delete_2), so a completed move always ends in a _2 mode.
            Select Case m_Mode
                Case MyMode.Add_1, MyMode.Edit_1, MyMode.Add_2, MyMode.Edit_2
                    SubModeEdit_2(MyMode.Edit_2)
                Case MyMode.Delete_1, MyMode.Delete_2
                    SubModeEdit_2(MyMode.Delete_2)
            End Select

        Catch ex As Exception
            Dim mc As New System.Diagnostics.StackTrace()
            Dim rf As System.Diagnostics.StackFrame = mc.GetFrame(0)

            WK_ERR_MSG = ex.Message + "" + vbCrLf + vbCrLf + rf.GetMethod.ReflectedType.ToString + vbCrLf + rf.GetMethod.Name

        Finally
            If WK_ERR_MSG <> "" Then
                MessageBox.Show(WK_ERR_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
