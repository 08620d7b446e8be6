' Builds and runs SQL against the stock reservation table R32_YUKO_SOUKO_HIN for the order-entry
' class, and declares the value structures used for order body lines, reservation rows and
' shipment figures. Insert_R32_YUKO_SOUKO_HIN_ALL creates one reservation row with negated
' quantities and CDATA_NO 0 for each qualifying line of an order in D07_JYU_BD.
' Lock_R32_YUKO_SOUKO_HIN takes an update lock on such a row and can compare its counter.
' Delete_R32_YUKO_SOUKO_HIN locks before it deletes; the two Update functions rewrite the rows
' with the highest CDATA_NO. Every function starts at -255, returns 0 only on success and leaves
' the reason in PO_ErrMsg; statements run through m_Com01.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports Microsoft.VisualBasic
Imports FarPoint.Win
Imports System.Data.SqlClient
Imports System.Text
Imports FarPoint.Win.Spread.Model
Imports EBS01

Partial Public Class CLS_D06_Jyu 'clsJyutyu.vb

#Region "----- 構造体 -----"
    Partial Public Structure gtypJyuBd
        ''' <summary>
        ''' Holds one order body line in memory. Unlike gtypYukoZaiko it has no Initialize, so a new
        ''' value starts with its String fields as Nothing and its numbers at zero.
        ''' </summary>
        Dim DelChk As Boolean
        Dim JMEI_SEQ As Integer  '[No] 　  非表示
        Dim LINE_NO As Integer '[行№] 　列位置№
        Dim MDATA_NO As Integer  '見積データNo    非表示  20160901 INSERT
        Dim MIT_NO As String
        Dim DENKU_CD As String
        Dim SYUKKA_FL As genmSyukkaFl
        Dim SOUKO_CD As String      '[倉庫コード]
        Dim HIN_CD As String        '[品名コード]
        Dim HIN_NM1 As String        '[品名１]
        Dim KIKAKU As String        '[規格]
        Dim SUNPOU_1 As Decimal     '[寸法１]　
        Dim SUNPOU_2 As Decimal     '[寸法２]　
        Dim SUNPOU_3 As Decimal     '[寸法３]　
        Dim SUNPOU_4 As Decimal     '[寸法４]　
        Dim KOUSA_1_P As Decimal     '[寸法公差1プラス]
        Dim KOUSA_1_N As Decimal     '[寸法公差1マイナス]
        Dim KOUSA_2_P As Decimal     '[寸法公差2プラス]
        Dim KOUSA_2_N As Decimal     '[寸法公差2マイナス]
        Dim KOUSA_3_P As Decimal     '[寸法公差3プラス]
        Dim KOUSA_3_N As Decimal     '[寸法公差3マイナス]
        Dim KOUSA_4_P As Decimal     '[寸法公差4プラス]
        Dim KOUSA_4_N As Decimal     '[寸法公差4マイナス]
        Dim HIN_SYU_CD As String        '[品種コード]  20160501追加
        Dim KOUSEIHIN_FL As genmKanseihinFl     '構成品flg  20160501追加
        Dim SET_OYAKO_FL As genmSetOyakoFl      'セット/親子flag    20170127追加
        Dim KAZEI_CD As String     '[課税コード]
        Dim ZEIRIT As Integer        'zeirit
        Dim CUT_KBN As genmCutTnkKbn          '[カット単価区分]
        Dim TANKA_KBN As String        '[単価区分]
        Dim G_TANKA_KBN As String      '[原価単価区分] 20220223
        Dim TANI_JUR As Decimal     '[単位重量]
        Dim SUR As Decimal          '[数量]
        Dim JYU_NAGASA As Decimal   '[長さ]
        Dim INSU As Decimal          '[員数]
        Dim SUR_TANI_NM As String        '[単位名称]--------------------
        Dim JUR As Decimal          '[重量]
        Dim TANKA As Decimal        '[単価]
        Dim KIN As Decimal          '[金額]
        Dim ZEIOFF As Decimal   '[税対象額]
        Dim ZEI As Decimal          '[消費税額]
        Dim IKKATUZEI As Decimal  '[一括消費税額]
        Dim GENTANKA As Decimal     '[原単価]
        Dim GENKA As Decimal        '[原価額]
        Dim GEN_ZEIOFF As Decimal   '[原税対象額]
        Dim GEN_ZEI As Decimal      '[原消費税額]
        Dim NOUKI_YMD As String    ''[納期]
        Dim BIKOU As String        ''[備考]
        Dim SIRSK_CD As String     '[仕入先コード]
        'Relay用
        Dim HDATA_NO As Integer       '発注データNo
        Dim HTU_NO As String          '発注No
        Dim CHECK_MK As Integer          '検収済フラグ
        Dim CHOKUSO_FL As Integer       '直送フラグ
        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim CHG_YMD As String
        Dim INPMAN As String
        Dim CNTER As Integer
        Dim KousinSiji As enmKouSiji
        Dim MMEI_SEQ_for_JyuSumiFlUpd As Integer
        'List<>で使用している項目
        Dim YUKO_ZAIKO_LISTINDEX As Integer
        '項目名翻訳とデータ作成の時短のため追加
        Dim DENKU_RM As String
        Dim SOUKO_RM As String
        Dim Sou_JIGYOU_CD As String
        Dim HIN_SYU_RM As String
        Dim HIN_SYU_BNR As genmHinSyuBnr
        Dim KAZEI_RM As String
        Dim SIRSK_RM As String
        '出荷在庫更新用
        Dim SyukkaCnt As Integer      '出荷件数
        Dim SyukkaInsu As Decimal
        Dim SyukkaJur As Decimal
        Dim SyukkaNagasa As Decimal
        Dim SyukkaKin As Decimal
        Dim RelayHtuMeiCnt As Integer       '発注明細の件数。受注データ明細を発注先で並べ替えるために使用。
        Dim RelaySirMeiCnt As Integer       '仕入先明細の件数。受注データ明細を仕入先で並べ替えるために使用。
        Dim RelayCutMeiCnt As Integer       'カット明細の件数。受注データ明細を使用。
        Dim RelayPrdMeiCnt As Integer       '製造指図明細の件数。受注データ明細を使用。
        Dim RelayMacMeiCnt As Integer       'マホメイの件数。受注データ明細を使用。
        '品名マスタから取得
        Dim Hin_JIGYOU_CD As String
        Dim Hin_JUR_HSU_FL As genmJurHsuFl      '重量端数フラグ
        Dim Hin_LOT_FL As genmLotFl             'ロットフラグ
        Dim Hin_KAZEI_URICD As String
        Dim Hin_KAZEI_SIRCD As String
        Dim Hin_SUR_HGEN_TNK_NUKI As Decimal
        Dim Hin_JUR_HGEN_TNK_NUKI As Decimal
        Dim Hin_SUR_ZAI_TNK As Decimal
        Dim Hin_JUR_ZAI_TNK As Decimal
        Dim Hin_LEAD_TIME As Integer
        Dim Hin_ZAIKO_YOUHI As genmZaikoYouhi  '在庫要否
        Dim Hin_GENKA_HOU As genmGenkaHou  '原価率の参照方法
        Dim Hin_SUR_KANRI_KBN As genmSurKanriKbn '数量管理区分
        Dim Hin_KNG_HSU_FL As genmKngHsuFl      '金額端数フラグ
        Dim Hin_KOUSYU_CD As String
        Dim Hin_KEIJOU_CD As String
        Dim Hin_G_TANKA_KBN As String
        Dim Hin_SUNPOU_1 As Decimal
        Dim Hin_SUNPOU_2 As Decimal
        Dim Hin_SUNPOU_3 As Decimal
        Dim Hin_SUNPOU_4 As Decimal

        '計M17より
        Dim Kei_JUR_KEI_FL As genmJurKeiFl      '重量計算フラグ

        '工週より
        Dim Kou_HIJYU As Decimal                '比重

        '表面目付
        Dim Hyo_METUKE As Decimal

        Dim Hin_TANI_JUR As Decimal

        Dim SurGenTnk_Standard As Decimal
        Dim JurGenTnk_Standard As Decimal

        Dim SurZaikoTnk As Decimal
        Dim JurZaikoTnk As Decimal
    End Structure
#End Region

#Region "----- 有効在庫テーブル更新 -----"
    ''' <summary>
    ''' One R32_YUKO_SOUKO_HIN row as passed to the Lock, Delete and Update functions. Their WHERE
    ''' clauses are built from DATA_NO, DENKU_CD, MEI_SEQ, SOUKO_CD, HIN_CD and SUNPOU_1 to
    ''' SUNPOU_4, so all of these must hold the stored values or no row matches.
    ''' </summary>
    Public Structure gtypYukoZaiko
        ''' <summary>
        ''' The SQL in this file never reads this field; it always writes the literal '4' for
        ''' DEN_BNR_CD instead.
        ''' </summary>
        Dim DEN_BNR_CD As String         '伝票番号コード
        Dim DATA_NO As Integer           'データNo       
        Dim DENKU_CD As String           '伝区コード V
        Dim MEI_SEQ As Integer           '明細SEQ
        Dim SOUKO_CD As String           '倉庫コード
        Dim HIN_CD As String             '品名コード 
        Dim SUNPOU_1 As Decimal          '寸法１     
        Dim SUNPOU_2 As Decimal          '寸法２     
        Dim SUNPOU_3 As Decimal          '寸法３     
        Dim SUNPOU_4 As Decimal          '寸法４     
        Dim HTU_NOUKI_YMD As String      '発納期     
        ''' <summary>
        ''' Update_R32_YUKO_SOUKO_HIN writes this field to the column JYU_SUR and JYU_HIKIATE_JUR to
        ''' JYU_JUR, so the field names do not match the column names.
        ''' </summary>
        Dim JYU_HIKIATE_SUR As Decimal   '受注引当数量
        Dim JYU_HIKIATE_JUR As Decimal   '受注引当重量
        Dim SUR As Decimal               '数量       
        Dim JUR As Decimal               '重量       
        Dim YUKO_FL As Integer           '有効フラグ 
        Dim SETUDAN_FL As Integer        '節断フラグ 
        Dim JYU_HIKIATE_FL As Integer    '引当フラグ
        Dim TRK_YMD As String            '登録年月日
        Dim MNT_YMD As String            '最終更新年月日
        Dim CHG_YMD As String            '在庫確定年月日
        Dim INPMAN As String             '入力者     
        ''' <summary>
        ''' Update_R32_YUKO_SOUKO_HIN stores this value plus one. Lock_R32_YUKO_SOUKO_HIN compares a
        ''' caller-supplied counter against the stored CNTER column.
        ''' </summary>
        Dim CNTER As Integer             'カウンタ   
        Dim KousinSiji As enmKouSiji
        '----- 一覧に表示されない項目群 -----
        Dim LINE_NO As Integer
        Dim SOUKO_RM As String        'R36-倉庫名称
        Dim JYU_NOUKI_YMD As String
        Dim SYUKKA_FL As genmSyukkaFl

        ''' <summary>
        ''' 初期化
        ''' </summary>
        ''' <remarks></remarks>
        Sub Initialize()
            ' Sets every field to an empty string, zero or a fixed enum value, so a reused value
            ' carries nothing from an earlier row into the next SQL statement.
            DEN_BNR_CD = ""
            DATA_NO = 0
            DENKU_CD = ""
            MEI_SEQ = 0
            SOUKO_CD = ""
            SOUKO_RM = ""
            HIN_CD = ""
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
            HTU_NOUKI_YMD = ""
            JYU_HIKIATE_SUR = 0
            JYU_HIKIATE_JUR = 0
            SUR = 0
            JUR = 0
            YUKO_FL = 0
            SETUDAN_FL = 0
            JYU_HIKIATE_FL = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            ' -1 stands apart from any stored counter, which starts at 1 on insert. If
            ' Update_R32_YUKO_SOUKO_HIN runs with this value unchanged, it writes -1 + 1 = 0 to
            ' CNTER.
            CNTER = -1
            KousinSiji = enmKouSiji.Skip
            LINE_NO = 0
            SOUKO_RM = ""
            JYU_NOUKI_YMD = ""
            SYUKKA_FL = genmSyukkaFl.Mi
        End Sub
    End Structure

    ''' <summary>
    ''' 在庫引き当てデータのDELETE
    ''' </summary>
    ''' <param name="PI_YukoZaikoStruct">
    ''' 有効在庫テーブルのPK項目がセットされた構造体
    ''' </param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納先</param>
    ''' <returns>処理ステータス
    ''' 処理成功 :0
    ''' 処理失敗 :-255
    ''' </returns>
    ''' <remarks></remarks>
    Private Function Delete_R32_YUKO_SOUKO_HIN(ByVal PI_KaisyaCd As String,
                                                   ByRef PI_YukoZaikoStruct As CLS_D06_Jyu.gtypYukoZaiko,
                                                   ByVal PI_MntYmd As String,
                                                   ByRef PO_ErrMsg As String) As Integer
        ' Every Exit Try and the Catch leave this -255. Only the statement at the end of the Try
        ' sets 0.
        Delete_R32_YUKO_SOUKO_HIN = -255

        Dim RtnStatus As Integer
        Dim strSQL As New StringBuilder
        Dim H_Err As Com01Def.Com01Err
        Dim intCnt As Integer

        Try
            '----- 変数初期化 -----
            PO_ErrMsg = ""

            '----- ロック処理 -----
            RtnStatus = Lock_R32_YUKO_SOUKO_HIN(PI_KaisyaCd, PI_YukoZaikoStruct, PO_ErrMsg, -1)
            ' Lock is called with -1, so it only takes the update lock and skips the counter
            ' comparison. Its -100 is passed back unchanged, as is -150, so the caller can tell
            ' these apart. Any other non-zero status leaves -255, with Lock's message already in
            ' PO_ErrMsg.
            Select Case (RtnStatus)
                Case -150, -100
                    Return RtnStatus
                Case 0
                    'NOP
                Case Else
                    Exit Try
            End Select

            '----- SQL文の作成 -----
            strSQL.Length = 0
            ' Deletes only the CDATA_NO 0 row. This is the row the Lock call just locked and the
            ' kind of row Insert_R32_YUKO_SOUKO_HIN_ALL creates. Every key column, including the
            ' four dimensions, must match exactly.
            strSQL.AppendLine("DELETE FROM R32_YUKO_SOUKO_HIN  ")
            strSQL.AppendLine(" WHERE  ")
            strSQL.AppendLine(" CDATA_NO = 0 AND ")
            strSQL.AppendLine(" DEN_BNR_CD = '4' AND ")
            strSQL.AppendLine(" DATA_NO = " & PI_YukoZaikoStruct.DATA_NO & " AND ")
            ' Replace doubles single quotes so the value stays one SQL literal; for example A'B
            ' becomes 'A''B'.
            strSQL.AppendLine(" DENKU_CD = '" & Replace(PI_YukoZaikoStruct.DENKU_CD, "'", "''") & "' AND ")
            strSQL.AppendLine(" MEI_SEQ = '" & PI_YukoZaikoStruct.MEI_SEQ & "' AND ")
            strSQL.AppendLine(" SOUKO_CD = '" & Replace(PI_YukoZaikoStruct.SOUKO_CD, "'", "''") & "' AND ")
            strSQL.AppendLine(" HIN_CD = '" & Replace(PI_YukoZaikoStruct.HIN_CD, "'", "''") & "' AND ")
            strSQL.AppendLine(" SUNPOU_1 = " & PI_YukoZaikoStruct.SUNPOU_1 & " AND ")
            strSQL.AppendLine(" SUNPOU_2 = " & PI_YukoZaikoStruct.SUNPOU_2 & " AND ")
            strSQL.AppendLine(" SUNPOU_3 = " & PI_YukoZaikoStruct.SUNPOU_3 & " AND ")
            strSQL.AppendLine(" SUNPOU_4 = " & PI_YukoZaikoStruct.SUNPOU_4 & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            '----- UPDATE文実行(Transaction開始) -----
            H_Err = m_Com01.RunSql(strSQL.ToString, intCnt)

            '----- SQL文実行結果の判定 -----
            Select Case (H_Err)
                ' A LockErr from RunSql gets the "busy on another terminal" message, Ok falls
                ' through to success, and any other status gets the generic delete-failure text.
                ' The row count in intCnt is not checked, so a delete that matches no row still
                ' returns 0.
                Case Com01Def.Com01Err.LockErr
                    '更新失敗
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbNewLine & _
                                "(受注データヘッダ　データNo[" & PI_YukoZaikoStruct.DATA_NO & "] 明細SEQ[" & PI_YukoZaikoStruct.MEI_SEQ & "] )"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    'OK
                Case Else
                    '検索失敗
                    PO_ErrMsg = "有効在庫テーブルの削除に失敗しました。" & vbNewLine & _
                                "(受注データヘッダ　データNo[" & PI_YukoZaikoStruct.DATA_NO & "] 明細SEQ[" & PI_YukoZaikoStruct.MEI_SEQ & "] )"
                    Exit Try
            End Select

            '----- 在庫引き当てデータの更新完了 -----
            Delete_R32_YUKO_SOUKO_HIN = 0

        Catch exp As Exception
            '----- 異常発生時 -----
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            ' GetFrame(0) is this method's own frame, so the message ends with the class name and
            ' this function's name under the exception text.
            PO_ErrMsg = exp.Message & vbNewLine & vbNewLine & _
                        st.GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 在庫引当明細データのUPDATE
    ''' </summary>
    ''' <param name="PI_YukoZaikoStruct">
    ''' 有効在庫テーブルの構造体
    ''' </param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納先</param>
    ''' <returns>処理ステータス
    ''' 処理成功 :0
    ''' 処理失敗 :-255
    ''' </returns>
    ''' <remarks></remarks>
    Private Function Update_R32_YUKO_SOUKO_HIN(ByVal PI_KaisyaCd As String,
                                                   ByRef PI_YukoZaikoStruct As CLS_D06_Jyu.gtypYukoZaiko,
                                                   ByVal PI_MntYmd As String,
                                                   ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 when RunSql reports Ok, otherwise -255 with PO_ErrMsg set. This function takes
        ' no lock of its own.
        Update_R32_YUKO_SOUKO_HIN = -255

        Dim strSQL As New StringBuilder
        Dim H_Err As Com01Def.Com01Err
        Dim intCnt As Integer

        Try
            '----- 変数初期化 -----
            PO_ErrMsg = ""

            '----- UPDATE文の作成 -----
            strSQL.Length = 0
            ' Overwrites quantities and flags with the structure's values and always clears
            ' HTU_NOUKI_YMD to an empty string.
            strSQL.AppendLine("UPDATE R32_YUKO_SOUKO_HIN Set  ")
            strSQL.AppendLine(" HTU_NOUKI_YMD='', ")
            strSQL.AppendLine(" JYU_SUR=" & PI_YukoZaikoStruct.JYU_HIKIATE_SUR & ", ")
            strSQL.AppendLine(" JYU_JUR=" & PI_YukoZaikoStruct.JYU_HIKIATE_JUR & ", ")
            strSQL.AppendLine(" SUR=" & PI_YukoZaikoStruct.SUR & ", ")
            strSQL.AppendLine(" JUR=" & PI_YukoZaikoStruct.JUR & ", ")
            strSQL.AppendLine(" YUKO_FL=" & PI_YukoZaikoStruct.YUKO_FL & ", ")
            strSQL.AppendLine(" SETUDAN_FL=" & PI_YukoZaikoStruct.SETUDAN_FL & ", ")
            strSQL.AppendLine(" JYU_HIKIATE_FL=" & PI_YukoZaikoStruct.JYU_HIKIATE_FL & ", ")
            ' TRK_YMD keeps its stored value, and MNT_YMD receives PI_MntYmd.
            strSQL.AppendLine(" TRK_YMD=TRK_YMD, ")
            strSQL.AppendLine(" MNT_YMD='" & Replace(PI_MntYmd, "'", "''") & "', ")
            strSQL.AppendLine(" INPMAN='" & Replace(PI_YukoZaikoStruct.INPMAN, "'", "''") & "', ")
            ' + binds tighter than &, so the number is added before it is turned into text: a
            ' CNTER of 5 writes CNTER=6.
            strSQL.AppendLine(" CNTER=" & PI_YukoZaikoStruct.CNTER + 1 & "")
            strSQL.AppendLine(" WHERE  ")
            ' Unlike Lock and Delete, this does not target CDATA_NO 0. It targets the row whose
            ' CDATA_NO is the highest for this DATA_NO and MEI_SEQ under gstrKaiCd, across all
            ' warehouses, items and dimensions. For example, if rows at CDATA_NO 0 and 3 exist,
            ' only the row at 3 can be updated, and only if its other key columns also match. A
            ' statement that matches nothing still returns 0, because intCnt is not checked.
            strSQL.AppendLine(" DEN_BNR_CD = '4' AND ")
            strSQL.AppendLine(" DATA_NO = " & PI_YukoZaikoStruct.DATA_NO & " AND ")
            strSQL.AppendLine(" DENKU_CD = '" & Replace(PI_YukoZaikoStruct.DENKU_CD, "'", "''") & "' AND ")
            strSQL.AppendLine(" MEI_SEQ = " & PI_YukoZaikoStruct.MEI_SEQ & " AND ")
            strSQL.AppendLine(" SOUKO_CD = '" & Replace(PI_YukoZaikoStruct.SOUKO_CD, "'", "''") & "' AND ")
            strSQL.AppendLine(" HIN_CD = '" & Replace(PI_YukoZaikoStruct.HIN_CD, "'", "''") & "' AND ")
            strSQL.AppendLine(" SUNPOU_1 = " & PI_YukoZaikoStruct.SUNPOU_1 & " AND ")
            strSQL.AppendLine(" SUNPOU_2 = " & PI_YukoZaikoStruct.SUNPOU_2 & " AND ")
            strSQL.AppendLine(" SUNPOU_3 = " & PI_YukoZaikoStruct.SUNPOU_3 & " AND ")
            strSQL.AppendLine(" SUNPOU_4 = " & PI_YukoZaikoStruct.SUNPOU_4 & " AND ")
            strSQL.AppendLine(" CDATA_NO = ( ")
            strSQL.AppendLine(" SELECT MAX(CDATA_NO) FROM R32_YUKO_SOUKO_HIN ")
            strSQL.AppendLine(" WHERE ")
            strSQL.AppendLine(" DEN_BNR_CD ='4' AND DATA_NO = " & PI_YukoZaikoStruct.DATA_NO & " AND MEI_SEQ =" & PI_YukoZaikoStruct.MEI_SEQ & " AND KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "' ) AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            '----- UPDATE文実行(Transaction開始) -----
            H_Err = m_Com01.RunSql(strSQL.ToString, intCnt)

            '----- SQL文実行結果の判定 -----
            Select Case (H_Err)
                ' Same status handling as the delete: LockErr and any other non-Ok status set a
                ' message and leave -255.
                Case Com01Def.Com01Err.LockErr
                    '更新失敗
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbNewLine &
                                "(受注データヘッダ　データNo[" & PI_YukoZaikoStruct.DATA_NO & "])"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    '更新成功
                Case Else
                    '検索失敗
                    PO_ErrMsg = "受注データヘッダの更新に失敗しました。" & vbNewLine & _
                                "(受注データヘッダ　データNo[" & PI_YukoZaikoStruct.DATA_NO & "])"
                    Exit Try
            End Select

            '----- 在庫引き当てデータの更新完了 -----
            Update_R32_YUKO_SOUKO_HIN = 0

        Catch exp As Exception
            '----- 異常発生時 -----
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = exp.Message & vbNewLine & vbNewLine & _
                        st.GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 在庫引当明細データのLOCK
    ''' </summary>
    ''' <param name="PI_YukoZaikoStruct">
    ''' 有効在庫テーブルの構造体
    ''' </param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納先</param>
    ''' <returns>処理ステータス
    ''' 処理成功 :0
    ''' 処理失敗 :-255
    ''' 他端末から更新済 :-100
    ''' </returns>
    ''' <remarks></remarks>
    Private Function Lock_R32_YUKO_SOUKO_HIN(ByVal PI_KaisyaCd As String,
                                                 ByRef PI_YukoZaikoStruct As CLS_D06_Jyu.gtypYukoZaiko,
                                                 ByRef PO_ErrMsg As String,
                                                 Optional ByVal PI_OldCnter As Integer = -1) As Integer
        ' Possible results are 0 for locked, -100 when the stored counter differs from
        ' PI_OldCnter, and -255 for any other failure.
        Lock_R32_YUKO_SOUKO_HIN = -255

        Dim strSQL As New StringBuilder
        Dim H_Err As Com01Def.Com01Err
        Dim SelectDs As DataSet = Nothing

        Try
            '----- 変数初期化 -----
            PO_ErrMsg = ""

            '----- SELECT文作成 -----
            strSQL.Length = 0
            ' UPDLOCK makes SQL Server hold an update lock on the matched CDATA_NO 0 row. Other
            ' sessions cannot take their own update lock on that row until the holder's
            ' transaction ends.
            strSQL.AppendLine("SELECT CNTER FROM R32_YUKO_SOUKO_HIN WITH (UPDLOCK) ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" CDATA_NO = 0 AND ")
            strSQL.AppendLine(" DEN_BNR_CD = '4' AND ")
            strSQL.AppendLine(" DATA_NO = " & PI_YukoZaikoStruct.DATA_NO & " AND ")
            strSQL.AppendLine(" DENKU_CD = '" & Replace(PI_YukoZaikoStruct.DENKU_CD, "'", "''") & "' AND ")
            strSQL.AppendLine(" MEI_SEQ = '" & PI_YukoZaikoStruct.MEI_SEQ & "' AND ")
            strSQL.AppendLine(" SOUKO_CD = '" & Replace(PI_YukoZaikoStruct.SOUKO_CD, "'", "''") & "' AND ")
            strSQL.AppendLine(" HIN_CD = '" & Replace(PI_YukoZaikoStruct.HIN_CD, "'", "''") & "' AND ")
            strSQL.AppendLine(" SUNPOU_1 = " & PI_YukoZaikoStruct.SUNPOU_1 & " AND ")
            strSQL.AppendLine(" SUNPOU_2 = " & PI_YukoZaikoStruct.SUNPOU_2 & " AND ")
            strSQL.AppendLine(" SUNPOU_3 = " & PI_YukoZaikoStruct.SUNPOU_3 & " AND ")
            strSQL.AppendLine(" SUNPOU_4 = " & PI_YukoZaikoStruct.SUNPOU_4 & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            SelectDs = New DataSet
            ' ExecuteAdapter fills SelectDs with the CNTER column of the matched row.
            H_Err = m_Com01.ExecuteAdapter(strSQL.ToString, SelectDs, "")

            '----- SQL文実行結果の判定 -----
            Select Case (H_Err)
                Case Com01Def.Com01Err.LockErr
                    '更新失敗
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbNewLine & _
                                "(受注データNo[" & PI_YukoZaikoStruct.DATA_NO & "]、受注明細SEQ[" & PI_YukoZaikoStruct.MEI_SEQ & "])"
                    Exit Try
                ' Inv is not treated as an error; it falls through to the 0 result, the same as a
                ' successful lock.
                Case Com01Def.Com01Err.Inv
                    'NOP
                Case Com01Def.Com01Err.Ok
                    '更新時もしくは、他端末からの更新が無かった場合
                    If PI_OldCnter = -1 OrElse CInt(SelectDs.Tables(0).Rows(0).Item("CNTER")) = PI_OldCnter Then
                        'NOP
                    Else
                        '他端末から更新されていた場合(後に更新時に使用するカウンタと比較する場合のみ)
                        Lock_R32_YUKO_SOUKO_HIN = -100
                        PO_ErrMsg = "対象の在庫引き当てデータに対して他端末もしくは自端末から更新処理が行われています。" & vbNewLine & _
                                    "(受注データNo[" & PI_YukoZaikoStruct.DATA_NO & "]、受注明細SEQ[" & PI_YukoZaikoStruct.MEI_SEQ & "])"
                        Exit Try
                    End If
                Case Else
                    '検索失敗
                    PO_ErrMsg = "対象の見在庫引き当てデータのロックに失敗しました。" & vbNewLine & _
                                "(受注データNo[" & PI_YukoZaikoStruct.DATA_NO & "]、受注明細SEQ[" & PI_YukoZaikoStruct.MEI_SEQ & "])"
                    Exit Try
            End Select

            '----- ロック正常終了 -----
            Lock_R32_YUKO_SOUKO_HIN = 0

        Catch exp As Exception
            '----- 異常発生時 -----
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = exp.Message & vbNewLine & vbNewLine & _
                        st.GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetMethod.Name
        Finally
            Try
                ' Disposes the DataSet whether or not the lock succeeded. The inner Try swallows
                ' any dispose error, so it cannot replace the status or message already set.
                If (Not SelectDs Is Nothing) Then
                    SelectDs.Dispose()
                    SelectDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function
    Private Function Update_R32_YUKO_SOUKO_HIN_YUKO_FL(ByVal PI_KaisyaCd As String,
                                                   ByVal PI_Jdata_No As Integer,
                                                   ByVal PI_MntYmd As String,
                                                   ByRef PO_ErrMsg As String) As Integer
        ' Recomputes YUKO_FL for the reservation rows of one order number from the shipment flag
        ' on its body lines. Company filtering uses gstrKaiCd rather than PI_KaisyaCd.
        Update_R32_YUKO_SOUKO_HIN_YUKO_FL = -255

        Dim strSQL As New StringBuilder
        Dim H_Err As Com01Def.Com01Err
        Dim intCnt As Integer

        Try
            '----- 変数初期化 -----
            PO_ErrMsg = ""

            '----- UPDATE文の作成 -----
            strSQL.Length = 0
            ' Uses SQL Server's UPDATE ... FROM form, where the alias R32 in the FROM clause names
            ' the table being updated.
            strSQL.AppendLine("　UPDATE R32_YUKO_SOUKO_HIN SET YUKO_FL = ISNULL(JB.YUKO_FL,R32.YUKO_FL) ")
            strSQL.AppendLine("　FROM R32_YUKO_SOUKO_HIN AS R32 ")
            strSQL.AppendLine("　LEFT JOIN( ")
            strSQL.AppendLine("　SELECT  ")
            strSQL.AppendLine("　D07.KAISYA_CD, ")
            strSQL.AppendLine("　D07.JDATA_NO, ")
            strSQL.AppendLine("　D07.JMEI_SEQ, ")
            ' A body line with SYUKKA_FL 1 gives YUKO_FL 0; any other value, NULL included, gives
            ' 1.
            strSQL.AppendLine("　CASE D07.SYUKKA_FL WHEN " & 1 & " THEN 0 ELSE 1 END AS YUKO_FL ")
            strSQL.AppendLine("　FROM D07_JYU_BD AS D07 ")
            strSQL.AppendLine("　WHERE  ")
            strSQL.AppendLine("　D07.JDATA_NO= " & PI_Jdata_No & " AND ")
            strSQL.AppendLine("　D07.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "' ")
            strSQL.AppendLine("　) AS JB ON ")
            strSQL.AppendLine("　R32.DEN_BNR_CD ='4' AND ")
            strSQL.AppendLine("　JB.JDATA_NO=R32.DATA_NO AND ")
            strSQL.AppendLine("　JB.JMEI_SEQ = R32.MEI_SEQ AND ")
            strSQL.AppendLine("　JB.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            ' The WHERE compares R32 columns with JB columns, so rows without a matching body
            ' line, where JB is NULL, are excluded. The LEFT JOIN therefore behaves as an inner
            ' join. The ISNULL fallback applies only if JB.YUKO_FL were NULL, which the CASE never
            ' produces.
            strSQL.AppendLine("　WHERE  ")
            strSQL.AppendLine("　R32.DEN_BNR_CD ='4'  AND ")
            strSQL.AppendLine("　R32.DATA_NO = JB.JDATA_NO AND ")
            strSQL.AppendLine("　R32.MEI_SEQ = JB.JMEI_SEQ AND ")
            ' Restricts the update to the highest CDATA_NO for the whole order number, not per
            ' line. For example, if rows exist at 0 and 2, only the CDATA_NO 2 rows change. When
            ' only CDATA_NO 0 rows exist, those are updated.
            strSQL.AppendLine("　R32.CDATA_NO = (SELECT MAX(CDATA_NO) FROM R32_YUKO_SOUKO_HIN WHERE DEN_BNR_CD ='4' AND DATA_NO = " & PI_Jdata_No & " AND KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "') AND ")
            strSQL.AppendLine("　R32.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "' ")

            '----- UPDATE文実行(Transaction開始) -----
            H_Err = m_Com01.RunSql(strSQL.ToString, intCnt)

            '----- SQL文実行結果の判定 -----
            Select Case (H_Err)
                Case Com01Def.Com01Err.LockErr
                    '更新失敗
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbNewLine &
                                "(受注データヘッダ　データNo[" & PI_Jdata_No & "])"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    '更新成功
                Case Else
                    '検索失敗
                    PO_ErrMsg = "受注データヘッダの更新に失敗しました。" & vbNewLine & _
                                "(受注データヘッダ　データNo[" & PI_Jdata_No & "])"
                    Exit Try
            End Select

            '----- 在庫引き当てデータの更新完了 -----
            Update_R32_YUKO_SOUKO_HIN_YUKO_FL = 0

        Catch exp As Exception
            '----- 異常発生時 -----
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = exp.Message & vbNewLine & vbNewLine & _
                        st.GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetMethod.Name
        End Try

    End Function
    Public Function Insert_R32_YUKO_SOUKO_HIN_ALL(ByVal PI_KaisyaCd As String, ByVal PI_JDataNo As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 when RunSql reports Ok. This includes the case where no body line qualifies
        ' and nothing is inserted.
        Insert_R32_YUKO_SOUKO_HIN_ALL = -255

        Dim strSQL As New StringBuilder
        Dim H_Err As Com01Def.Com01Err
        Dim intCnt As Integer

        Try
            '----- 変数初期化 -----
            PO_ErrMsg = ""

            '----- INSERT文の作成 -----
            strSQL.Length = 0
            ' There is no column list, so the SELECT columns must match the table's column order
            ' one for one. Adding or reordering a column in R32_YUKO_SOUKO_HIN breaks this insert
            ' or puts values into the wrong columns.
            strSQL.AppendLine(" INSERT INTO R32_YUKO_SOUKO_HIN ")
            strSQL.AppendLine(" SELECT  ")
            strSQL.AppendLine(" D07.KAISYA_CD, ")
            strSQL.AppendLine(" '4' AS DEN_BNR_CD, ")
            strSQL.AppendLine(" D07.JDATA_NO, ")
            strSQL.AppendLine(" D07.DENKU_CD, ")
            strSQL.AppendLine(" D07.JMEI_SEQ, ")
            strSQL.AppendLine(" D07.SOUKO_CD, ")
            strSQL.AppendLine(" D07.HIN_CD, ")
            strSQL.AppendLine(" D07.SUNPOU_1, ")
            strSQL.AppendLine(" D07.SUNPOU_2, ")
            strSQL.AppendLine(" D07.SUNPOU_3, ")
            strSQL.AppendLine(" D07.SUNPOU_4, ")
            strSQL.AppendLine(" '' AS HTU_NOUKI_YMD, ")
            ' Quantities are stored negated, and both count columns come from INSU, not SUR. For
            ' example, INSU 10 and JUR 25.5 become JYU_SUR -10, SUR -10, JYU_JUR -25.5 and JUR
            ' -25.5.
            strSQL.AppendLine(" D07.INSU * -1 AS JYU_SUR, ")
            strSQL.AppendLine(" D07.JUR * -1 AS JYU_JUR, ")
            strSQL.AppendLine(" D07.INSU * -1 AS SUR, ")
            strSQL.AppendLine(" D07.JUR * -1 AS JUR, ")
            ' New rows start with YUKO_FL 1, CDATA_NO 0 and CNTER 1. CDATA_NO 0 is what Lock and
            ' Delete search for, and CNTER 1 is the first value Lock can compare against.
            strSQL.AppendLine(" 1 AS YUKO_FL, ")
            strSQL.AppendLine(" 0 AS SETUDAN_FL, ")
            strSQL.AppendLine(" 0 AS JYU_HIKIATE_FL, ")
            strSQL.AppendLine(" 0 AS CDATA_NO, ")
            strSQL.AppendLine(" 0 AS CMEI_SEQ, ")
            strSQL.AppendLine(" '' AS CDENKU_CD, ")
            strSQL.AppendLine(" D07.TRK_YMD, ")
            strSQL.AppendLine(" D07.MNT_YMD, ")
            strSQL.AppendLine(" D07.INPMAN, ")
            strSQL.AppendLine(" 1 AS CNTER ")
            strSQL.AppendLine(" FROM  ")
            strSQL.AppendLine(" D07_JYU_BD AS D07 ")
            strSQL.AppendLine(" WHERE  ")
            strSQL.AppendLine(" D07.JDATA_NO = " & PI_JDataNo & " AND ")
            ' Only body lines with a non-empty warehouse code and DENKU_CD 410 or 420 get a
            ' reservation row.
            strSQL.AppendLine(" D07.SOUKO_CD<>'' AND  ")
            strSQL.AppendLine(" D07.DENKU_CD IN ('410','420') AND  ")
            strSQL.AppendLine(" D07.KAISYA_CD ='" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            '----- Insertの実行 -----
            H_Err = m_Com01.RunSql(strSQL.ToString, intCnt)

            '----- SQL文実行結果の判定 -----
            Select Case (H_Err)
                ' PrKeyErr means an inserted row collided with an existing primary key, for
                ' example when the insert runs again for an order whose rows were not deleted
                ' first. The other failures follow the same pattern as the other functions.
                Case Com01Def.Com01Err.PrKeyErr
                    '主キーエラー
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbNewLine & _
                                "(有効在庫テーブル　データNo[" & PI_JDataNo & "]　)"
                    Exit Try
                Case Com01Def.Com01Err.LockErr
                    'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbNewLine & _
                                "(有効在庫テーブル　データNo[" & PI_JDataNo & "]　)"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    'OK
                Case Else
                    '検索失敗
                    PO_ErrMsg = "受注履歴データボディの追加に失敗しました。" & vbNewLine & _
                                "(有効在庫テーブル　データNo[" & PI_JDataNo & "]　)"
                    Exit Try
            End Select

            '----- INSERTの完了 -----
            Insert_R32_YUKO_SOUKO_HIN_ALL = 0

        Catch exp As Exception
            '----- 異常発生時 -----
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = exp.Message & vbNewLine & vbNewLine & _
                        st.GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetMethod.Name
        End Try

    End Function
#End Region

#Region "----- 出荷データ項目 -----"
    ''' <summary>
    ''' 在庫テーブルを更新するために使用する項目
    ''' </summary>
    ''' <remarks></remarks>
    Structure gtypSyukkaInfo
        '出荷更新用項目
        Dim JDATA_NO As Integer
        ''' <summary>
        ''' Carries the order line key and the ordered, shipped and sold counts and weights used
        ''' when stock figures are updated for shipment.
        ''' </summary>
        Dim JMEI_SEQ As Integer
        Dim JYU_INSU As Decimal
        Dim JYU_JUR As Decimal
        Dim SyukkaInsu_Other As Decimal
        Dim SyukkaJur_Other As Decimal
        Dim Uri_Insu As Decimal
        Dim Uri_Jur As Decimal

        ''' <summary>
        ''' 初期化
        ''' </summary>
        ''' <remarks></remarks>
        Sub Initialize()
            ' Sets all eight fields to zero, so the structure can be reused for the next order
            ' line.
            JDATA_NO = 0
            JMEI_SEQ = 0
            JYU_INSU = 0
            JYU_JUR = 0
            SyukkaInsu_Other = 0
            SyukkaJur_Other = 0
            Uri_Insu = 0
            Uri_Jur = 0
        End Sub

    End Structure
#End Region

End Class
