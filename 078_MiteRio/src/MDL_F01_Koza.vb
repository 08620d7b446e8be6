Option Strict On

Imports System.IO
Imports System.Text
Imports MiteRio.FK01

''' <summary>
''' 口座マスタのインポート。FRM_F01_001 が Import_Koza と SetListKozaItem を呼ぶ。
''' 1列目は口座コード（画面で固定、7バイトまで）、その他の列は SetListKozaItem の項目。
''' 全行をチェックして登録・更新し、最後にコミットする（MDL_F01_SurTnk と同じ形）。
''' </summary>
Module MDL_F01_Koza

    ''' <summary>
    ''' m_arrID と ListView の Tag に入る項目ID。ListEnd は項目数で列ではない。
    ''' </summary>
    Private Enum MyId
        ''' <summary>
        ''' The values double as indexes into m_itemNm and m_itemLen, so the enum order and the two
        ''' arrays must stay aligned.
        ''' </summary>
        KOZA_CD = 0         '口座コード
        KOZA_NM = 1         '口座名
        BANK_CD = 2         '銀行コード
        SITEN_CD = 3        '支店コード
        KOZA_SYU = 4        '口座種別
        KOZA_NO = 5         '口座番号
        BANK_KM = 6         '銀行カナ名
        SITEN_KM = 7        '支店カナ名
        KANAMEIGI = 8       '預金者カナ名
        SIYO_KBN = 9        '使用区分

        ''' <summary>
        ''' The upper bound for valid IDs. CheckDataLine rejects an ID outside 0 to ListEnd-1, and
        ''' SetListKozaItem loops up to it.
        ''' </summary>
        ListEnd = 10
    End Enum

    ''' <summary>
    ''' 項目名とバイト数（M24_KOZA の列幅）。数値の項目は 0。
    ''' </summary>
    Private ReadOnly m_itemNm() As String = {"口座コード", "口座名", "銀行コード", "支店コード", "口座種別", "口座番号",
                                            "銀行カナ名", "支店カナ名", "預金者カナ名", "使用区分"}
    ''' <summary>
    ''' Limits are counted in Shift_JIS bytes, so 口座名 at 30 allows 15 full-width or 30 half-width
    ''' characters. A 0 marks the two enumerated items, which are checked against their allowed
    ''' values instead.
    ''' </summary>
    Private ReadOnly m_itemLen() As Integer = {7, 30, 4, 3, 0, 10, 15, 15, 20, 0}

    ''' <summary>
    ''' Created afresh for each import and used by CheckDataLine and Kousin to lock, read and write
    ''' rows.
    ''' </summary>
    Private m_clsKoza As CLS_M24_Koza
    ''' <summary>
    ''' Set by CheckDataLine for the current line and read by Kousin right after it, so the two must
    ''' run in that order for the same line.
    ''' </summary>
    Private m_existMyRec As Boolean

#Region "ーーー インポート関連 ーーー"

    ''' <summary>
    ''' インポート処理
    ''' </summary>
    Public Function Import_Koza(ByVal PI_FilePath As String, ByVal PI_IdLineNo As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Preset to failure so every Exit Function returns -255 and lets the Finally block roll
        ' back.
        Import_Koza = -255
        Dim isTrans As Boolean = False

        Try

            PO_ErrMsg = ""

            '初期化
            m_insCnt = 0
            ' The counters are zeroed per run and raised only by Kousin after a successful write.
            m_updCnt = 0

            If PI_FilePath = "" Then
                PO_ErrMsg = "口座マスタインポートのファイルパスが指定されていません"
                Exit Function
            End If

            m_frmSyori.SetBarValue(1, 0, 0)

            '読み込み処理（0:Shift_JIS、それ以外:UTF-8）
            Dim ArrReadData() As String
            If m_txtCharactorCode = 0 Then
                ArrReadData = System.IO.File.ReadAllLines(PI_FilePath, Encoding.GetEncoding(932))   'Shift_jis
            Else
                ArrReadData = System.IO.File.ReadAllLines(PI_FilePath, Encoding.GetEncoding(65001)) 'UTF-8
            End If
            m_frmSyori.CountUp(0)

            m_clsKoza = New CLS_M24_Koza(gcnnMain)
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            ' The bar's maximum is the total number of lines read, including any lines skipped
            ' before PI_IdLineNo.
            m_frmSyori.SetBarValue(ArrReadData.Length, 0, 0)

            'トランザクション開始
            If gcnnMain.BeginTrans() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            isTrans = True

            ' PI_IdLineNo is a zero-based index, so a value of 1 skips a single heading line.
            ' Messages add 1 to report the line as the user counts it, so index 4 is reported as
            ' 5行目.
            For lineCtr As Integer = PI_IdLineNo To ArrReadData.Length - 1
                ' A new structure per line keeps values from the previous line out of this one.
                Dim strctData As New CLS_M24_Koza.gtypKoza

                'データチェック
                If CheckDataLine(ArrReadData(lineCtr), strctData, PO_ErrMsg) <> 0 Then
                    PO_ErrMsg = CStr(lineCtr + 1) & "行目" & vbCrLf & PO_ErrMsg
                    Exit Function
                End If

                '登録・更新
                If Kousin(strctData, PO_ErrMsg) <> 0 Then
                    PO_ErrMsg = CStr(lineCtr + 1) & "行目" & vbCrLf & PO_ErrMsg
                    Exit Function
                End If

                m_frmSyori.CountUp(3)
                Application.DoEvents()
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If
            Next

            gcnnMain.Commit()
            isTrans = False

            Import_Koza = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' This also runs on success but does nothing then, because Import_Koza is 0 and
            ' isTrans is already False after Commit.
            If Import_Koza <> 0 And isTrans = True Then
                gcnnMain.RollBack()
                isTrans = False
            End If
        End Try

    End Function

    ''' <summary>
    ''' 1行分のチェック。口座コードで既存行をロックして読む（無ければ新規）。
    ''' </summary>
    Private Function CheckDataLine(ByVal PI_Line As String, ByRef PO_Struct As CLS_M24_Koza.gtypKoza,
                                   ByRef PO_ErrMsg As String) As Integer
        CheckDataLine = -255
        ' Byte limits are measured in Shift_JIS whatever encoding the file was read with.
        Dim enc As Encoding = Encoding.GetEncoding("Shift_JIS")
        Dim result As Integer

        Try

            PO_ErrMsg = ""
            ' Reset for each line. m_existMyRec also starts False, so an early failure leaves no
            ' stale flag.
            PO_Struct.Initialize()
            m_existMyRec = False

            '指定された区切り文字で分割（0:TAB、それ以外:カンマ）
            Dim datas() As String
            If m_txtSeparator = 0 Then
                datas = PI_Line.Split(ControlChars.Tab)
            Else
                datas = PI_Line.Split(","c)
            End If
            ' Only the first m_arrID.Count columns are used. Extra columns are ignored, and fewer
            ' columns is an error.
            If datas.Length < m_arrID.Count Then
                PO_ErrMsg = "ファイルの項目数が足りません"
                Exit Function
            End If

            Dim vals As New Dictionary(Of Integer, String)
            For i As Integer = 0 To m_arrID.Count - 1
                Dim val As String = datas(i).Trim
                If val <> "" Then
                    ' Strips one surrounding double quote on each side, so "0012" becomes 0012.
                    ' Quotes in the middle are kept, and a separator inside quotes still splits
                    ' the field.
                    If val.Substring(0, 1) = """" Then val = val.Substring(1)
                    If val <> "" AndAlso val.Substring(val.Length - 1, 1) = """" Then val = val.Substring(0, val.Length - 1)
                End If
                ' Column i is mapped to item ID m_arrID(i), and an ID outside the enum range stops
                ' the line.
                If m_arrID(i) < 0 Or m_arrID(i) >= CInt(MyId.ListEnd) Then
                    PO_ErrMsg = "指定された項目IDが見つかりません"
                    Exit Function
                End If
                Dim id As Integer = m_arrID(i)
                Dim Im As String = m_itemNm(id) & " (" & CStr(i + 1) & "列目) "
                If m_itemLen(id) > 0 Then
                    ' Single quotes are replaced by full-width ones before counting, and the
                    ' replacement counts as 2 bytes. For example, AB'C is measured as 5 bytes.
                    val = val.Replace("'", "’")
                    If enc.GetByteCount(val) > m_itemLen(id) Then
                        PO_ErrMsg = Im & "が" & CStr(m_itemLen(id)) & "ﾊﾞｲﾄを超えています     値 = " & val
                        Exit Function
                    End If
                ElseIf id = CInt(MyId.KOZA_SYU) Then
                    ' The value must equal the text of one of the two enum values exactly, so an
                    ' empty value is rejected too.
                    If val <> CStr(FKDef.genmKozaSyu.Futu) And val <> CStr(FKDef.genmKozaSyu.Toza) Then
                        PO_ErrMsg = Im & "に " & CStr(FKDef.genmKozaSyu.Futu) & "," & CStr(FKDef.genmKozaSyu.Toza) & " 以外の値が指定されています     値 = " & val
                        Exit Function
                    End If
                ElseIf id = CInt(MyId.SIYO_KBN) Then
                    If val <> CStr(FKDef.genmSiyoKbn.SiyoOff) And val <> CStr(FKDef.genmSiyoKbn.SiyoOn) Then
                        PO_ErrMsg = Im & "に " & CStr(FKDef.genmSiyoKbn.SiyoOff) & "," & CStr(FKDef.genmSiyoKbn.SiyoOn) & " 以外の値が指定されています     値 = " & val
                        Exit Function
                    End If
                End If
                ' Keyed by item ID, so if two columns map to the same ID, the later column wins.
                vals(id) = val
            Next

            '口座コード（必須）
            Dim cd As String = Nothing
            ' TryGetValue leaves cd as Nothing when no column is mapped to 口座コード, and that is
            ' reported the same way as an empty code.
            vals.TryGetValue(CInt(MyId.KOZA_CD), cd)
            If cd Is Nothing OrElse cd = "" Then
                PO_ErrMsg = "口座コードが指定されていません"
                Exit Function
            End If
            If Not Com06_IsCdVal(cd) Then
                PO_ErrMsg = "口座コードに a～z、A～Z、0～9および、半角記号（+ - $ % \ , .）以外の文字が入っています     値 = " & cd
                Exit Function
            End If

            '既存行があればロックして読み込む（-150:無し）
            result = m_clsKoza.FncLockMyRec(cd, PO_ErrMsg, -1)
            If result = 0 Then
                m_existMyRec = True
                ' An existing row is read in full first. Items not mapped to any column keep their
                ' stored values, and only mapped ones are overwritten below.
                If m_clsKoza.GetOneKoza(cd, PO_Struct, PO_ErrMsg) < 0 Then Exit Function
            ElseIf result = -150 Then
                m_existMyRec = False
                PO_ErrMsg = ""
                ' A placeholder name for a new row, replaced when 口座名 is among the mapped columns.
                PO_Struct.NM = "(名称なし)"
            Else
                Exit Function
            End If
            PO_Struct.CD = cd

            'その他項目
            For Each kv As KeyValuePair(Of Integer, String) In vals
                Select Case kv.Key
                    Case MyId.KOZA_NM : PO_Struct.NM = kv.Value
                    Case MyId.BANK_CD : PO_Struct.BANK_CD = kv.Value
                    Case MyId.SITEN_CD : PO_Struct.SITEN_CD = kv.Value
                    ' CInt cannot fail here because the value was already checked against the two
                    ' allowed numbers.
                    Case MyId.KOZA_SYU : PO_Struct.KOZA_SYU = CType(CInt(kv.Value), FKDef.genmKozaSyu)
                    Case MyId.KOZA_NO : PO_Struct.KOZA_NO = kv.Value
                    Case MyId.BANK_KM : PO_Struct.BANK_KM = kv.Value
                    Case MyId.SITEN_KM : PO_Struct.SITEN_KM = kv.Value
                    Case MyId.KANAMEIGI : PO_Struct.KANAMEIGI = kv.Value
                    Case MyId.SIYO_KBN : PO_Struct.SIYO_KBN = CType(CInt(kv.Value), FKDef.genmSiyoKbn)
                End Select
            Next

            If m_existMyRec = False Then
                ' The registration time is set only for new rows, and existing rows keep the value
                ' read by GetOneKoza. Maintenance time and operator are set on every line.
                PO_Struct.TRK_YMD = gcnnMain.GetSvrTime(False)
            End If
            PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
            PO_Struct.INPMAN = gstrInpMan

            CheckDataLine = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' 登録・更新（CheckDataLine が見つけたかどうかで振り分ける）
    ''' </summary>
    Private Function Kousin(ByRef PI_Struct As CLS_M24_Koza.gtypKoza, ByRef PO_ErrMsg As String) As Integer
        Kousin = -255

        Try

            PO_ErrMsg = ""
            ' Chooses insert or update from the flag that CheckDataLine set for this same line.
            If m_existMyRec = False Then
                If m_clsKoza.FncInsert(PI_Struct, False, PO_ErrMsg) < 0 Then Exit Function
                m_insCnt += 1
            Else
                If m_clsKoza.FncUpdate(PI_Struct, False, PO_ErrMsg) < 0 Then Exit Function
                m_updCnt += 1
            End If

            Kousin = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' 選択できるインポート項目（口座コードは画面が固定で置く）
    ''' </summary>
    Public Function SetListKozaItem(ByRef PO_ListView As ListView, ByRef PO_ErrMsg As String) As Integer
        SetListKozaItem = -255

        Try

            PO_ErrMsg = ""
            If PO_ListView Is Nothing Then
                PO_ErrMsg = "システムエラーです。インポート項目の設定先がNothingです"
                Exit Function
            End If

            PO_ListView.Items.Clear()
            ' Starts at KOZA_NM, so 口座コード is never offered here and the screen places it as the
            ' fixed first column.
            For i As Integer = CInt(MyId.KOZA_NM) To CInt(MyId.ListEnd) - 1
                Dim newItem As New ListViewItem
                newItem.Text = m_itemNm(i)
                Select Case i
                    Case MyId.KOZA_SYU
                        newItem.ToolTipText &= vbCrLf & CStr(FKDef.genmKozaSyu.Futu) & ":普通、" & CStr(FKDef.genmKozaSyu.Toza) & ":当座"
                    Case MyId.SIYO_KBN
                        newItem.ToolTipText &= vbCrLf & CStr(FKDef.genmSiyoKbn.SiyoOff) & ":使用しない、" & CStr(FKDef.genmSiyoKbn.SiyoOn) & ":使用する"
                    Case Else
                        ' Items with a byte limit show it in the tooltip, for example 銀行コード shows
                        ' 4 ﾊﾞｲﾄまで.
                        newItem.ToolTipText &= vbCrLf & CStr(m_itemLen(i)) & " ﾊﾞｲﾄまで"
                End Select
                ' Tag holds the MyId value, the same numbering CheckDataLine expects in m_arrID.
                newItem.Tag = i
                PO_ListView.Items.Add(newItem)
            Next

            SetListKozaItem = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

#End Region

End Module
