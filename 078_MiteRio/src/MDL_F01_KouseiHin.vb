''' <summary>
''' Imports a delimited text file of component definitions into the component master inside one
''' transaction. Import_KouseiHin first reads the whole file and loads two item lists through
''' GetMasterList_NeedAlways. Lines are then grouped by their leading field. Each group's first line
''' goes through CheckDataLine_Hd, which validates the finished-product code and, if that record
''' already exists, locks and loads it. Every line goes through CheckDataLine_Bd, which validates
''' one body row and appends it. Kousin writes each finished group as an insert or an update, chosen
''' by the shared m_existMyRec flag. SetListKouseiItem fills a ListView with the selectable
''' dimension columns.
''' </summary>
Module MDL_F01_KouseiHin

#Region "内部変数"

    ''' <summary>
    ''' 構成データアクセス用クラス
    ''' </summary>
    ''' <remarks></remarks>
    Private m_clsKousei As CLS_M66_Kousei

    ''' <summary>
    ''' 品データアクセス用クラス
    ''' </summary>
    ''' <remarks></remarks>
    Private m_clsHin As CLS_M52_Hin

    ''' <summary>
    ''' 完成品コードの存在＝更新モード / 非存在＝挿入モード
    ''' </summary>
    ''' <remarks></remarks>
    Private m_existMyRec As Boolean

    ''' <summary> 品マスタから完成品のみ読込 </summary>
    Private m_lstKanseihinHin As New List(Of CLS_M52_Hin.gtypHin)

    ''' <summary> 品マスタから完成品以外を読込 </summary>
    Private m_lstNormalHin As New List(Of CLS_M52_Hin.gtypHin)

    ''' <remarks></remarks>
    Private Enum MyId
        ''' <summary>
        ''' Each value is matched against the entries of m_arrID, which give the item ID of each
        ''' file column in order; KANSEIHIN_CD feeds the header check and the other six feed the
        ''' body check.
        ''' </summary>
        KANSEIHIN_CD    '0
        HIN_CD          '1
        SUR             '2
        SUNPOU_1        '3
        SUNPOU_2        '4
        SUNPOU_3        '5
        SUNPOU_4        '6
        ''' <summary>
        ''' SetListKouseiItem loops from 0 to ListEnd - 1, so an ID placed after ListEnd would never
        ''' be offered in the list.
        ''' </summary>
        ListEnd         '7     <--一番最後の値を設定すること
    End Enum

#End Region

#Region "メイン処理"
    ''' <summary>
    ''' 構成品マスタを取込
    ''' </summary>
    ''' <param name="PI_FilePath"> I/ファイルパス </param>
    ''' <param name="PI_IdLineNo"> I/項目ロウIDは何行目か </param>
    ''' <param name="PO_ErrMsg"> O/エラーメッセージ </param>
    ''' <returns>0:正常終了 , 0以外:異常終了</returns>
    ''' <remarks></remarks>
    Public Function Import_KouseiHin(ByVal PI_FilePath As String,
                                     ByVal PI_IdLineNo As Integer,
                                     ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless the end of the Try is reached, so every Exit Try returns failure and
        ' lets Finally roll back.
        Dim RtnCode As Integer = -255
        ' Set only after BeginTrans succeeds, so Finally never rolls back a transaction that was
        ' not started.
        Dim blnTransStart As Boolean = False
        Dim struHead As New CLS_M66_Kousei.gtypKouseiHd

        ' Holds the finished-product code of each group; only its last entry is compared, so lines
        ' are grouped only while consecutive, and a code that reappears later starts a new group.
        Dim strSeiseibangou As New List(Of String)

        Try
            PO_ErrMsg = ""
            ' The insert and update counters are reset for each import and raised by Kousin once
            ' per written record.
            m_insCnt = 0
            m_updCnt = 0

            'ファイルパスの指定無し
            If PI_FilePath = "" Then
                PO_ErrMsg = "構成品マスタインポートのファイルパスが指定されていません"
                Exit Try
            End If

            m_frmSyori.SetBarValue(1, 0, 0)
            'ファイル読込
            Dim lines() As String
            ' Code page 932 is Shift-JIS and 65001 is UTF-8; the whole file is loaded before any
            ' line is checked.
            If m_txtCharactorCode = 0 Then
                lines = System.IO.File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(932))  '932=SHIFT-JIS
            Else
                lines = System.IO.File.ReadAllLines(PI_FilePath, System.Text.Encoding.GetEncoding(65001))
            End If
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            'マスタの読込
            If GetMasterList_NeedAlways(PO_ErrMsg) <> 0 Then Exit Try

            m_frmSyori.SetBarValue(lines.Length, 0, 0)

            'トランザクション開始
            If gcnnMain.BeginTrans() <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnTransStart = True

            '指定行から最終行までまわす
            For lineIdx As Integer = PI_IdLineNo To lines.Length - 1

                'lineIdx行目のチェック
                If strSeiseibangou.Count = 0 Then
                    '新規製造番号の場合
                    '①構成品ヘッダ部
                    'strSeiseibangouに追加
                    'struHeadに1行目データ読込
                    struHead = New CLS_M66_Kousei.gtypKouseiHd
                    struHead.Initialize()

                    '完成品コードをストラクチャにセットすると、完成品コードがDBにある場合は、自動的に既存のヘッダ情報と構成情報を読み込む
                    If CheckDataLine_Hd(lines(lineIdx), struHead, PO_ErrMsg) <> 0 Then
                        PO_ErrMsg = CStr(lineIdx + 1) & "行目" & vbNewLine & PO_ErrMsg
                        Exit Try
                    End If
                    '②構成部
                    '処理はほぼ①と同じだが、発生するエラーメッセージに「ヘッダ部」というワードを突っ込むのがめんどくさい
                    If CheckDataLine_Bd(lines(lineIdx), struHead, PO_ErrMsg) <> 0 Then
                        PO_ErrMsg = CStr(lineIdx + 1) & "行目" & vbNewLine & PO_ErrMsg
                        Exit Try
                    End If
                    ' The code is recorded only after both checks pass, and the next line's
                    ' leading field is compared against it.
                    strSeiseibangou.Add(struHead.KANSEIHIN_CD)
                Else
                    '１行目から製造番号を切り出し
                    Dim strBuf As String = lines(lineIdx)
                    ' Uses the same separator rule as the two check functions, so the leading
                    ' field matches what they split.
                    Dim chrSep As Char = If(m_txtSeparator = 0, CChar(vbTab), ","c)
                    Dim sepPos As Integer = strBuf.IndexOf(chrSep)
                    ' A line with no separator is taken whole as its leading field; quotes are not
                    ' stripped here.
                    Dim strSeiCurrent As String = If(sepPos < 0, strBuf, strBuf.Substring(0, sepPos))
                    '既存の製造番号と異なる場合
                    If strSeiseibangou(strSeiseibangou.Count - 1).Trim <> strSeiCurrent.Trim Then

                        '直前の処理分を更新
                        If Kousin(struHead, PO_ErrMsg) <> 0 Then
                            PO_ErrMsg = CStr(lineIdx + 1) & "行目" & vbNewLine & PO_ErrMsg
                            Exit Try
                        End If

                        '新規製造番号の場合
                        '①構成品ヘッダ部
                        'strSeiseibangouに追加
                        'struHeadに1行目データ読込
                        struHead = New CLS_M66_Kousei.gtypKouseiHd
                        struHead.Initialize()

                        '完成品コードをストラクチャにセットすると、完成品コードがDBにある場合は、自動的に既存のヘッダ情報と構成情報を読み込む
                        If CheckDataLine_Hd(lines(lineIdx), struHead, PO_ErrMsg) <> 0 Then
                            PO_ErrMsg = CStr(lineIdx + 1) & "行目" & vbNewLine & PO_ErrMsg
                            Exit Try
                        End If
                        strSeiseibangou.Add(struHead.KANSEIHIN_CD)
                    End If
                    '②構成部
                    '処理はほぼ①と同じだが、発生するエラーメッセージに「ヘッダ部」というワードを突っ込むのがめんどくさい
                    If CheckDataLine_Bd(lines(lineIdx), struHead, PO_ErrMsg) <> 0 Then
                        PO_ErrMsg = CStr(lineIdx + 1) & "行目" & vbNewLine & PO_ErrMsg
                        Exit Try
                    End If
                End If

                m_frmSyori.CountUp(3)
                Application.DoEvents()
                ' A cancel here leaves RtnCode at -255, so Finally also rolls back the groups
                ' already written in this transaction.
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next

            '残っている最後の製造番号分を処理する
            If strSeiseibangou.Count > 0 AndAlso Kousin(struHead, PO_ErrMsg) <> 0 Then
                PO_ErrMsg = CStr(lines.Length - 1 + 1) & "行目" & vbNewLine & PO_ErrMsg   'デバッグ表示とエラー件数をあわせる
                Exit Try
            End If

            m_frmSyori.CountUp(3)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' Commit happens only after the last group is written and the final cancel check
            ' passes.
            gcnnMain.Commit()
            blnTransStart = False

            RtnCode = 0

        Catch ex As Exception
            ' Frame 0 is the method running this Catch, so the message names this function rather
            ' than a deeper method that threw.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                         & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally

            ' Finally runs on every exit, including exceptions and cancels, so a failed import
            ' always rolls back once the transaction is open.
            If RtnCode <> 0 And blnTransStart = True Then
                gcnnMain.RollBack()
                blnTransStart = False
            End If

        End Try


        Return RtnCode

    End Function
#End Region

#Region "マスタ読込"
    ''' <summary> 
    ''' マスタ読込
    ''' </summary>
    ''' <param name="PO_ErrMsg">O/エラーメッセージ</param>
    ''' <returns>0:正常終了 , 0以外:異常終了</returns>
    ''' <remarks></remarks>
    Private Function GetMasterList_NeedAlways(ByRef PO_ErrMsg As String) As Integer

        Dim RtnCode As Integer = -255

        Try
            PO_ErrMsg = ""

            m_frmSyori.SetBarValue(4, 0, 0)

            ' The component master object uses the same connection as the import transaction, so
            ' its locks, reads and writes happen inside it.
            m_clsKousei = New CLS_M66_Kousei(gcnnMain)        '構成情報マスタクラス
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '品データ読込(完成品)・・・完成品コードチェックのため
            m_clsHin = New CLS_M52_Hin(gcnnMain)
            ' KanseihinFl = 1 restricts the query to finished products; the header check accepts
            ' only codes in this list.
            m_clsHin.m_Joken.KanseihinFl = 1
            ' Only a negative GetHin result counts as failure; zero or positive is success.
            If m_clsHin.GetHin(m_lstKanseihinHin, PO_ErrMsg) < 0 Then Exit Try
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '集計品のコードチェックのため、完成品以外の品を読込む
            m_clsHin = New CLS_M52_Hin(gcnnMain)
            ' KanseihinFl = 0 loads all other items; the body check accepts only these codes as
            ' part codes.
            m_clsHin.m_Joken.KanseihinFl = 0
            If m_clsHin.GetHin(m_lstNormalHin, PO_ErrMsg) < 0 Then Exit Try
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                         & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name

        End Try

        Return RtnCode

    End Function
#End Region

#Region "チェック"

    ''' <summary>
    ''' テキスト構成品ヘッダ部の指定行の整合性確認
    ''' </summary>
    ''' <param name="PI_Line">I/対象行データ</param>
    ''' <param name="PO_Struct">Buf/構成品ヘッダ情報</param>
    ''' <param name="PO_ErrMsg">O/エラーメッセージ</param>
    ''' <returns>0:正常終了 , 0以外:異常終了</returns>
    ''' <remarks></remarks>
    Private Function CheckDataLine_Hd(ByVal PI_Line As String,
                                      ByRef PO_Struct As CLS_M66_Kousei.gtypKouseiHd,
                                      ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer
        Dim RtnCode As Integer = -255
        Dim encShift_jis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim strSplitLine() As String = Nothing

        Try
            PO_ErrMsg = ""
            ' Clears the structure again, so no earlier data survives before the code is set.
            PO_Struct.Initialize()

            If m_txtSeparator = 0 Then
                'タブ区切りtxt
                strSplitLine = PI_Line.Split(CChar(vbTab))
            Else
                'カンマ区切りtxt
                strSplitLine = PI_Line.Split(CChar(","))
            End If

            '項目数チェック
            If strSplitLine.Length < m_arrID.Count Then
                PO_ErrMsg = "項目ID行で指定している項目数よりデータ行の項目数が少ないです"
                Exit Try
            End If

            Dim para As String
            Dim existKanseihinCd As Boolean                 '品マスタに完成品コードが存在する True / しない False

            ' Only the KANSEIHIN_CD column is handled here; the body columns are left to
            ' CheckDataLine_Bd.
            For i As Integer = 0 To m_arrID.Count - 1

                strSplitLine(i) = strSplitLine(i).Trim

                '値の取りだし
                Dim strValue As String = strSplitLine(i).Trim
                '「"」でかこわれているか？
                If strValue <> "" Then
                    If strValue.Substring(0, 1) = """" Then
                        strValue = strValue.Substring(1)
                    End If
                    If strValue <> "" AndAlso strValue.Substring(strValue.Length - 1, 1) = """" Then
                        strValue = strValue.Substring(0, strValue.Length - 1)
                    End If
                End If

                Select Case m_arrID(i)
                    Case MyId.KANSEIHIN_CD
                        para = "完成品コード  (" & CStr(i + 1) & "列目)  "
                        If strValue = "" Then
                            PO_ErrMsg = para & "が指定されていません"
                            Exit Try
                        End If
                        existKanseihinCd = False
                        ' Linear search over the finished-product list, comparing each trimmed
                        ' master code with the value exactly, case included.
                        For j As Integer = 0 To m_lstKanseihinHin.Count - 1
                            If m_lstKanseihinHin(j).CD.Trim = strValue Then
                                existKanseihinCd = True
                                Exit For
                            End If
                        Next
                        If existKanseihinCd = False Then
                            PO_ErrMsg = para & "に未登録のコードまたは、完成品以外のコードが指定されています     値 = " & strValue
                            Exit Try
                        End If
                        PO_Struct.KANSEIHIN_CD = strValue

                        '構成品マスタからデータ読込を試みる（既存データを読み込むことで、更新or新規登録の判断に移行する　読込できない場合は新規データということになる）
                        m_existMyRec = False
                        ' A result of 0 means the record exists and is now locked, and -150 means
                        ' it does not exist, so the group will be inserted. Any other value fails
                        ' with the message FncLockMyRec set.
                        intRtn = m_clsKousei.FncLockMyRec(PO_Struct.KANSEIHIN_CD, PO_ErrMsg, -1)
                        If intRtn = 0 Then
                            m_existMyRec = True

                            '構成品マスタからデータ読込
                            intRtn = m_clsKousei.GetOneKousei(PO_Struct.KANSEIHIN_CD, PO_Struct, PO_ErrMsg)
                            If intRtn < 0 Then Exit Try
                        ElseIf intRtn = -150 Then
                            m_existMyRec = False
                        Else
                            Exit Try
                        End If

                    ' Body columns pass here without checks; CheckDataLine_Bd checks them on every
                    ' line.
                    Case MyId.HIN_CD, MyId.SUR, MyId.SUNPOU_1, MyId.SUNPOU_2, MyId.SUNPOU_3, MyId.SUNPOU_4
                        '構成部で処理

                    Case Else

                        ' An item ID outside MyId fails the line, and its numeric value is shown
                        ' in the message.
                        PO_ErrMsg = "指定された項目IDが見つかりません ID=" & m_arrID(i)
                        Exit Try

                End Select

            Next

            '登録(更新)する情報を付加する
            If m_existMyRec = True Then
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            Else
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.TRK_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            End If

            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                         & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name

        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' テキスト構成品情報部の指定行の整合性確認
    ''' </summary>
    ''' <param name="PI_Line">I/対象行データ</param>
    ''' <param name="PO_Struct">Buf/構成情報の読込後情報格納</param>
    ''' <param name="PO_ErrMsg">O/エラーメッセージ</param>
    ''' <returns>0:正常終了 , 0以外:異常終了</returns>
    ''' <remarks></remarks>
    Private Function CheckDataLine_Bd(ByVal PI_Line As String,
                                      ByRef PO_Struct As CLS_M66_Kousei.gtypKouseiHd,
                                      ByRef PO_ErrMsg As String) As Integer

        Dim RtnCode As Integer = -255
        Dim encShift_jis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim strSplitLine() As String = Nothing

        Try
            PO_ErrMsg = ""

            ' A new body row for each line; fields whose column is absent from m_arrID keep the
            ' values set by Initialize.
            Dim struStBd As New CLS_M66_Kousei.gtypKouseiBd
            struStBd.Initialize()


            If m_txtSeparator = 0 Then
                'タブ区切りtxt
                strSplitLine = PI_Line.Split(CChar(vbTab))
            Else
                'カンマ区切りtxt
                strSplitLine = PI_Line.Split(CChar(","))
            End If

            '項目数チェック
            If strSplitLine.Length < m_arrID.Count Then
                PO_ErrMsg = "ファイルの項目数が足りません"
                Exit Try
            End If

            Dim para As String
            Dim existNormalHin As Boolean           '品マスタに完成品以外のコードが存在する True / しない False

            '構成情報の取得
            For i As Integer = 0 To m_arrID.Count - 1

                strSplitLine(i) = strSplitLine(i).Trim

                '値の取りだし
                Dim strValue As String = strSplitLine(i).Trim
                '「"」でかこわれているか？
                If strValue <> "" Then
                    If strValue.Substring(0, 1) = """" Then
                        strValue = strValue.Substring(1)
                    End If
                    If strValue <> "" AndAlso strValue.Substring(strValue.Length - 1, 1) = """" Then
                        strValue = strValue.Substring(0, strValue.Length - 1)
                    End If
                End If

                Select Case m_arrID(i)

                    Case MyId.KANSEIHIN_CD

                        '完成品コードはヘッダ部、済み

                    Case MyId.HIN_CD

                        para = "部品コード  (" & CStr(i + 1) & "列目)  "
                        If strValue = "" Then
                            PO_ErrMsg = para & "が指定されていません"
                            Exit Try
                        End If
                        existNormalHin = False
                        ' Same exact-match search as the header check, but against non-finished
                        ' items, so a finished-product code is rejected as a part code.
                        For j As Integer = 0 To m_lstNormalHin.Count - 1
                            If m_lstNormalHin(j).CD.Trim = strValue Then
                                existNormalHin = True
                                Exit For
                            End If
                        Next
                        If existNormalHin = False Then
                            PO_ErrMsg = para & "に未登録のコードがまたは、完成品が指定されています     値 = " & strValue
                            Exit Try
                        End If
                        struStBd.HIN_CD = strValue

                    Case MyId.SUR

                        para = "構成数量 (" & CStr(i + 1) & "列目) "
                        ' IsNumeric is False for an empty string, so a blank quantity or dimension
                        ' fails rather than becoming 0.
                        If IsNumeric(strValue) = False Then
                            PO_ErrMsg = para & "が数値ではありません     値 = " & strValue
                            Exit Try
                        End If
                        ' The range is inclusive: 0 and 9999999 pass, while -1 and 10000000 fail.
                        If CDec(strValue) < 0 Or
                           CDec(strValue) > 9999999D Then
                            PO_ErrMsg = para & "が範囲外です(指定可能範囲　0～" & 9999999D & ")     値 = " & strValue
                            Exit Try
                        End If
                        struStBd.INSU = CDec(strValue)

                    Case MyId.SUNPOU_1
                        '3
                        para = "寸法１  (" & CStr(i + 1) & "列目)  "
                        If IsNumeric(strValue) = False Then
                            PO_ErrMsg = para & "が数値ではありません     値 = " & strValue
                            Exit Try
                        End If
                        ' Dimensions allow 0 through 999999.99 inclusive; 1000000 fails.
                        If CDec(strValue) < 0 _
                                Or CDec(strValue) > 999999.99 Then
                            PO_ErrMsg = para & "が範囲外です(指定可能範囲　0～" & 999999.99 & ")     値 = " & strValue
                            Exit Try
                        End If
                        struStBd.SUNPOU_1 = CDec(strValue)

                    Case MyId.SUNPOU_2
                        '4
                        para = "寸法２  (" & CStr(i + 1) & "列目)  "
                        If IsNumeric(strValue) = False Then
                            PO_ErrMsg = para & "が数値ではありません     値 = " & strValue
                            Exit Try
                        End If
                        If CDec(strValue) < 0 _
                                Or CDec(strValue) > 999999.99 Then
                            PO_ErrMsg = para & "が範囲外です(指定可能範囲　0～" & 999999.99 & ")     値 = " & strValue
                            Exit Try
                        End If
                        struStBd.SUNPOU_2 = CDec(strValue)

                    Case MyId.SUNPOU_3
                        '5
                        para = "寸法３  (" & CStr(i + 1) & "列目)  "
                        ' When this setting is 0, a file that maps any column to SUNPOU_3 fails at
                        ' its first data line, even if the value is blank.
                        If gunyUSE_SUNPOU_3 = 0 Then
                            PO_ErrMsg = "運用設定の寸法３を使用するの設定が【しない】の場合は寸法３を指定することはできません"
                            Exit Try
                        End If
                        If IsNumeric(strValue) = False Then
                            PO_ErrMsg = para & "が数値ではありません     値 = " & strValue
                            Exit Try
                        End If
                        If CDec(strValue) < 0 _
                                Or CDec(strValue) > 999999.99 Then
                            PO_ErrMsg = para & "が範囲外です(指定可能範囲　0～" & 999999.99 & ")     値 = " & strValue
                            Exit Try
                        End If
                        struStBd.SUNPOU_3 = CDec(strValue)

                    Case MyId.SUNPOU_4
                        '6
                        para = "  (" & CStr(i + 1) & "列目)  "
                        If IsNumeric(strValue) = False Then
                            PO_ErrMsg = para & "が数値ではありません     値 = " & strValue
                            Exit Try
                        End If
                        If CDec(strValue) < 0 _
                                Or CDec(strValue) > 999999.99 Then
                            PO_ErrMsg = para & "が範囲外です(指定可能範囲　0～" & 999999.99 & ")     値 = " & strValue
                            Exit Try
                        End If
                        struStBd.SUNPOU_4 = CDec(strValue)

                    Case Else

                        PO_ErrMsg = "指定された項目IDが見つかりません ID=" & m_arrID(i)
                        Exit Try

                End Select

            Next

            '構成部
            struStBd.KANSEIHIN_CD = PO_Struct.KANSEIHIN_CD
            ' LINE_NO continues from the current count: with two rows already in bd, this row gets
            ' 3, so rows are numbered in file order within the group.
            struStBd.LINE_NO = PO_Struct.bd.Count + 1        '"行NO" += 1
            PO_Struct.bd.Add(struStBd)

            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                         & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name


        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' 構成品マスタをチェック終了後更新
    ''' </summary>
    ''' <param name="PI_Struct"> 構成品情報Struct </param>
    ''' <param name="PO_ErrMsg"> エラーメッセージ </param>
    ''' <returns>0:正常終了 , 0以外:異常終了</returns>
    Private Function Kousin(ByRef PI_Struct As CLS_M66_Kousei.gtypKouseiHd,
                            ByRef PO_ErrMsg As String) As Integer


        Dim RtnCode As Integer = -255

        Try
            PO_ErrMsg = ""

            ' m_existMyRec was set by the latest CheckDataLine_Hd, which is why Import_KouseiHin
            ' calls this before checking the next group's header.
            If m_existMyRec = False Then
                ' A negative result from FncInsert or FncUpdate is failure; the counters rise only
                ' on success.
                If m_clsKousei.FncInsert(PI_Struct, False, PO_ErrMsg) < 0 Then Exit Try
                m_insCnt += 1
            Else
                If m_clsKousei.FncUpdate(PI_Struct, False, PO_ErrMsg) < 0 Then Exit Try
                m_updCnt += 1
            End If

            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                         & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name

        End Try

        Return RtnCode

    End Function

#End Region


    ''' <summary>
    ''' リストビューに項目を設定する
    ''' </summary>
    ''' <param name="PO_ListView">設定先ListView</param>
    ''' <param name="PO_ErrMsg">戻り値メッセージ</param>
    ''' <returns>0以上:正常終了 , 0未満:異常終了</returns>
    ''' <remarks></remarks>
    Public Function SetListKouseiItem(ByRef PO_ListView As ListView, ByRef PO_ErrMsg As String) As Integer

        Dim RtnCode As Integer = -255

        Try
            PO_ErrMsg = ""

            If PO_ListView Is Nothing Then
                PO_ErrMsg = "システムエラーです。インポート項目の設定先がNothingです"
                Exit Try
            End If

            ' The list is rebuilt from scratch on each call.
            PO_ListView.Items.Clear()

            Dim item As ListViewItem
            ' Only the four dimension IDs reach the Add, so the list gets four items with Tags 3
            ' to 6.
            For itemIndex As Integer = 0 To CInt(MyId.ListEnd) - 1

                item = New ListViewItem
                Select Case itemIndex
                    Case MyId.SUNPOU_1
                        item.Text = "寸法１"
                        ' ToolTipText starts empty, so the tip begins with a line break and puts
                        ' the type and the range on separate lines.
                        item.ToolTipText &= vbNewLine & "数値を指定"
                        item.ToolTipText &= vbNewLine & "0～" & 999999.99

                    Case MyId.SUNPOU_2
                        item.Text = "寸法２"
                        item.ToolTipText &= vbNewLine & "数値を指定"
                        item.ToolTipText &= vbNewLine & "0～" & 999999.99

                    Case MyId.SUNPOU_3
                        item.Text = "寸法３"
                        item.ToolTipText &= vbNewLine & "数値を指定"
                        item.ToolTipText &= vbNewLine & "0～" & 999999.99

                    Case MyId.SUNPOU_4
                        item.Text = "長さ"
                        item.ToolTipText &= vbNewLine & "数値を指定"
                        item.ToolTipText &= vbNewLine & "0～" & 999999.99

                    ' The code, part and quantity IDs skip the rest of the loop body, so they
                    ' never appear in the list.
                    Case MyId.KANSEIHIN_CD, MyId.HIN_CD, MyId.SUR
                        'それ以外はスルー
                        Continue For

                End Select

                ' Tag holds the MyId value as an Integer, e.g. 3 for 寸法１.
                item.Tag = itemIndex
                If item.Text.Trim <> "" Then
                    PO_ListView.Items.Add(item)
                End If
            Next

            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                         & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name

        End Try

        Return RtnCode

    End Function

End Module
