' Declares the private structures and enums that FRM_D57_001 uses for screen permissions, per-row
' spread data, background update and launch results, and column indices. It also holds two
' routines for the form's settings. ReadUnyo_Settei fills g_Settei: first the display flags, taken
' from the user's own records or from the shared key 9999 depending on authority, then the user's
' function flags and saved FormFontSize. ChangeFromSettei_FontSize applies a new size to the form
' and stores it under FormFontSize, which ReadUnyo_Settei later reads back into FromFontSize. Both
' routines catch exceptions and show them in a message box rather than rethrowing.
Option Explicit On
Option Strict On

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win.Editors.Events
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_D57_001
    Inherits FRM_COM01_001

#Region "变量"
    '-------------- 画面名 --------------
    '-------------- Spread情報 --------------
    '-------------- スプレッドカレント位置 --------------

#Region "Timer定義"
    '内部処理用構造体
    Private Structure typGamenKyoka
        Dim EditValue As Boolean
        Dim SeibiEdit As Boolean
        Dim HenkEdit As Boolean
        Dim DbKousin As Boolean

        ''' <summary>
        ''' VB structures cannot declare a parameterless Sub New, so each structure here offers
        ''' Initialize for its starting values; here every permission flag starts True.
        ''' </summary>
        Public Sub Initialize()
            '例
            EditValue = True
            SeibiEdit = True
            HenkEdit = True
            DbKousin = True
        End Sub
    End Structure
    Private Structure typGenZaiko                '実数と最低・最大在庫数を示す構造体
        Dim JituSur As Decimal
        Dim SaiteiZai As Decimal
        Dim SaidaiZai As Decimal

        ''' <summary>
        ''' Sets all three quantities to zero.
        ''' </summary>
        Public Sub Initialize()
            '例
            JituSur = 0
            SaiteiZai = 0
            SaidaiZai = 0
        End Sub

    End Structure
    ''' <summary>
    ''' A running line count and the JUR amount, both reset to zero by Initialize.
    ''' </summary>
    Private Structure typBdTotal
        Dim LineCnt As Integer
        Dim JUR As Decimal
        Public Sub Initialize()
            '例
            LineCnt = 0
            JUR = 0
        End Sub
    End Structure
    Private Structure typTarget
        Dim SEIBIURI_DATA_NO As Integer
        Dim KENSYU_DATA_NO As Integer
        Dim TOKSK_CD As String
        Dim GENBA_CD As String
        Dim MEMO As String
        ''' <summary>
        ''' Sets both data numbers to 0 and the three strings to "", so they hold an empty string
        ''' rather than Nothing after this call.
        ''' </summary>
        Public Sub Initialize()
            '例
            SEIBIURI_DATA_NO = 0
            KENSYU_DATA_NO = 0
            TOKSK_CD = ""
            GENBA_CD = ""
            MEMO = ""
        End Sub
    End Structure
    Private Structure typKjnDate
        Dim StartUpSysYmd As String
        Dim TaxKjnYmd As String
        Dim GenkaKjnYmd As String
        Dim ZaikoKjnYmd As String
        Dim DefaultDenYmd As String

        ''' <summary>
        ''' Clears the tax, cost and stock base dates and the default slip date to "".
        ''' </summary>
        Public Sub Initialize()
            '例
            TaxKjnYmd = ""
            GenkaKjnYmd = ""
            ZaikoKjnYmd = ""
            DefaultDenYmd = ""
        End Sub
    End Structure
    ''' <summary>
    ''' Carries the same three base-date fields as typKjnDate; Initialize clears them to "".
    ''' </summary>
    Private Structure typPreVal
        Dim TaxKjnYmd As String
        Dim GenkaKjnYmd As String
        Dim ZaikoKjnYmd As String

        Public Sub Initialize()
            '例
            TaxKjnYmd = ""
            GenkaKjnYmd = ""
            ZaikoKjnYmd = ""
        End Sub
    End Structure
    Private Structure typKanrenExist
        Dim KensyuHd As Boolean

        ''' <summary>
        ''' The single flag starts False.
        ''' </summary>
        Public Sub Initialize()
            '例
            KensyuHd = False
        End Sub
    End Structure
#End Region

    ''' <summary>
    ''' One of these exists per spread row, held in m_SpdHideFldLst and found through the index
    ''' stored in the hidden SIKIRICHK column.
    ''' </summary>
    Private Structure typSpdHideFld
        Dim SEIBIURI_MEI_SEQ As Integer     'スプレッド内で現在の行にてカレント中の明細行SEQ（整備売上明細SEQ）
        Dim KENSYU_MEI_SEQ As Integer       '判定用
        Dim LINE_NO As Integer              '判定用
        Dim sHenkSirskCd As String          '検収から販売への転写用仕切先コード  ※CellTypeの値退避
        Dim sHenkHinCd As String            '検収から販売への転写用品名コード    ※CellTypeの値退避
        Dim sHenkKanriNo As String          '検収から販売への転写用管理コード    ※CellTypeの値退避
        Dim nHenkSur As Decimal             '検収から販売への転写用数量          ※CellTypeの値退避
        ''' <summary>
        ''' One data number for each of the kinds enmMeisaiKbn names Messon, Zenson and Seibi.
        ''' </summary>
        Dim D54_MESSON_SEIBIURI_DATA_NO As Integer
        Dim D54_ZENSON_SEIBIURI_DATA_NO As Integer
        Dim D54_SEIBI_SEIBIURI_DATA_NO As Integer
        Dim MEISAI_KBN As enmMeisaiKbn
        Dim SeibiFirstRowFl As Boolean
        Dim SyoriFl As Boolean
        Dim SeqFl As Boolean
        Dim HIN_CD As String                '商品コード    
        Dim SUR As Decimal                  '数量      
        Dim SIRSK_CD As String              '仕切先コード    
        Dim SEIBI_BNR_CD As String             '整備分類コード    
        Dim SEIBI_BNR_NM As String             '整備分類名  

        ''' <summary>
        ''' MEISAI_KBN starts as Kensyu, which is 0 and so matches an uninitialized instance, and
        ''' all three flags start False.
        ''' </summary>
        Public Sub Initialize()
            '例
            SEIBIURI_MEI_SEQ = 0
            LINE_NO = 0
            KENSYU_MEI_SEQ = 0
            sHenkSirskCd = ""
            sHenkHinCd = ""
            sHenkKanriNo = ""
            nHenkSur = 0
            D54_MESSON_SEIBIURI_DATA_NO = 0
            D54_ZENSON_SEIBIURI_DATA_NO = 0
            D54_SEIBI_SEIBIURI_DATA_NO = 0
            MEISAI_KBN = enmMeisaiKbn.Kensyu
            SeibiFirstRowFl = False
            SyoriFl = False
            SeqFl = False
            HIN_CD = ""
            SUR = 0
            SEIBI_BNR_CD = ""
            SEIBI_BNR_NM = ""
        End Sub

    End Structure
    ''' <summary>
    ''' Values for one sales detail line; Initialize sets the numbers to 0 and the texts to "".
    ''' </summary>
    Private Structure typUriBdAdd
        Dim SeibiUriMeiSeq As Integer
        Dim SeibiUriLineNo As Integer
        Dim KensyuMeiSeq As Integer
        Dim HinCd As String
        Dim HinNm As String
        Dim Kikaku As String
        Dim Sur As Decimal
        Dim Tanka As Decimal
        Dim GenTanka As Decimal
        Dim SirskCd As String
        Dim Bikou As String

        Public Sub Initialize()
            '例
            SeibiUriMeiSeq = 0
            SeibiUriLineNo = 0
            KensyuMeiSeq = 0
            HinCd = ""
            HinNm = ""
            Kikaku = ""
            Sur = 0
            Tanka = 0
            GenTanka = 0
            SirskCd = ""
            Bikou = ""
        End Sub
    End Structure

    Private Structure typBgKousinInfo
        Dim TaskType As bgKousinType
        Dim MntYmd As String
        Dim Result As bgKousinResult
        Dim ErrMsg As String
        Dim SaiWrnMsg As String
        Dim DenNoMsg As String
        Dim ResultSyukka As bgKousinResult
        Dim SaiWrnMsgUri As String
        Dim FocusRow As Integer
        Dim FocusCol As Integer
        Dim FocusCtl As Control

        ''' <summary>
        ''' Result and ResultSyukka start as Err, so a task that never sets them reads as failed.
        ''' FocusRow and FocusCol start at -1, so an unset focus cannot be confused with row 0 or
        ''' column 0.
        ''' </summary>
        Public Sub Initialize()
            '例
            TaskType = bgKousinType.Empty
            MntYmd = ""
            Result = bgKousinResult.Err
            ErrMsg = ""
            SaiWrnMsg = ""
            DenNoMsg = ""
            ResultSyukka = bgKousinResult.Err
            SaiWrnMsgUri = ""
            FocusRow = -1
            FocusCol = -1
            FocusCtl = Nothing
        End Sub
    End Structure
    Private Structure typBgKickInfo
        Dim TaskType As bgKickType
        Dim TargetPgId As String
        Dim ExeFullPath As String
        Dim ExeCmdLine As String
        Dim IsEntryOk As Boolean
        Dim IsKickOk As Boolean
        Dim ErrMsg As String

        ''' <summary>
        ''' Both success flags start False, so a launch counts as failed until the code marks it
        ''' otherwise.
        ''' </summary>
        Public Sub Initialize()
            '例
            TaskType = bgKickType.Empty
            TargetPgId = ""
            ExeFullPath = ""
            ExeCmdLine = ""
            IsEntryOk = False
            IsKickOk = False
            ErrMsg = ""
        End Sub
    End Structure

    ''' <summary>
    ''' sender is passed ByRef, so a handler may replace the object the caller holds.
    ''' </summary>
    Public Delegate Sub AfterBgwKickEventHandler(ByRef sender As Object)
    Public Delegate Sub AfterBgwKousinEventHandler(ByRef sender As Object)

    ''' <summary>
    ''' InitErr is 0, so a MyMode variable that was never assigned reads as InitErr.
    ''' </summary>
    Private Enum MyMode As Integer
        InitErr = 0
        Add_1 = 1
        Edit_1 = 2
        Delete_1 = 3
        Add_2 = 4
        Edit_2 = 5
        Delete_2 = 6
    End Enum
    Private Enum bgKickResult As Integer
        Ok = 0
        Err = 1
    End Enum
    Private Enum bgKickType As Integer
        Empty = 0
        Mst_NoWait = 1
        Sokuden = 2
    End Enum
    ''' <summary>
    ''' Here Err is 2 and Ok is 0, so an unset value reads as Ok; this is why
    ''' typBgKousinInfo.Initialize sets Err explicitly.
    ''' </summary>
    Private Enum bgKousinResult As Integer
        Ok = 0
        Warikomi = 1
        Err = 2
    End Enum
    Private Enum bgKousinType As Integer
        Empty = 0
        DataInsert = 1
        DataUpdate = 2
        DataDelete = 3
    End Enum
    ''' <summary>
    ''' The values are not contiguous (0, 1, 101, 102), so they cannot serve as dense array indices.
    ''' </summary>
    Private Enum enmMeisaiKbn As Integer
        Kensyu = 0
        Seibi = 1
        Messon = 101
        Zenson = 102
    End Enum
    ''' <summary>
    ''' The nine displayed columns in the order SetSpdInfo lays them out (Retu 0 to 8), then the
    ''' hidden column that holds the row's index into m_SpdHideFldLst. dspFldCnt and SIKIRICHK are
    ''' both 9, and AllFldCnt is 9 + 1 = 10. The second names are those ShowSetumei and the editor
    ''' handlers use for the same columns (on 滅損/全損/整備 rows: 数量, 単価, 原単価, 仕入先).
    ''' </summary>
    Private Enum fldId As Integer
        SYORI_SUMI_CHK = 0              '処理済
        SEQ_CHK = 1                     '請求する
        HINBAN = 2                      '種別
        HINMEI = 3                      '品名
        HOJYOSETSU = 4                  '規格 / 数量
        SYOZAI_CD = 5                   'リース止日 / 単価
        SYOZAI_NM = 6                   '返却数 / 原単価
        COLOR_CD = 7                    '備考
        COLOR_NM = 8                    '仕入先
        dspFldCnt = 9
        SIKIRICHK = 9                   '非表示:m_SpdHideFldLstの添字
        AllFldCnt = 10

        ''' <summary>
        ''' Aliases share indices: LEASE_END_YMD, Tanka and HIKIUUKINGAKU are all 5. Which meaning
        ''' applies depends on the row kind, not on the value.
        ''' </summary>
        SYORI_ZUMI = SYORI_SUMI_CHK
        SEIKYUSURU = SEQ_CHK
        SYUBETU = HINBAN
        KIKAKU = HOJYOSETSU
        LEASE_END_YMD = SYOZAI_CD
        Tanka = SYOZAI_CD
        HENK_SU = SYOZAI_NM
        HIKIUUKINGAKU = SYOZAI_CD
        HIKIUUKINGAKU_SUM = SYOZAI_NM
        ZEIGAKU = SYOZAI_NM
        BIKOU = COLOR_CD
        SIIRESAKI_CD = COLOR_NM
        SIIRESAKI_NM = COLOR_NM
        MEISAI_KBN = SIKIRICHK
    End Enum

    ''' <summary>
    ''' There is no Initialize, so all four rights are False until assigned.
    ''' </summary>
    Private Structure typKengen
        Dim Syokai As Boolean
        Dim Add As Boolean
        Dim Edit As Boolean
        Dim Delete As Boolean
    End Structure
    ''' <summary>
    ''' Holds a data number, numbering method, slip number and the MIN_NO to MAX_NO range; it has no
    ''' Initialize.
    ''' </summary>
    Private Structure typSaiban
        Dim DATA_NO As Integer
        Dim SAIBANHOU As FKDef.genmSaibanHou
        Dim DEN_NO As Integer
        Dim MIN_NO As Integer
        Dim MAX_NO As Integer
    End Structure
    ''' <summary>
    ''' Four warehouse and item keys. Without an Initialize they hold Nothing until set.
    ''' </summary>
    Private Structure typZaikoChecked
        Dim SOUKO_CD As String
        Dim SOUKO_RM As String
        Dim HIN_CD As String
        Dim KANRI_NO As String
    End Structure


    ''' <summary>
    ''' Changes the form's font size and saves the new size as a per-user setting.
    ''' </summary>
    Private Sub ChangeFromSettei_FontSize(ByVal PI_fontSize As Single)
        Dim errmsg As String = ""
        Dim fo_Day As Font

        Try
            HideEditor(True)    'エディタ隠し
            spd1.ActiveSheet.SetActiveCell(m_curRow, m_SpdInfo.Fld(fldId.SYORI_SUMI_CHK).Retu)
            fo_Day = Me.Font
            ' Keeps the font family and changes only the size. Child controls that do not set
            ' their own Font inherit the form's font.
            Me.Font = New System.Drawing.Font(fo_Day.Name, PI_fontSize)

            ' Saves the size under the user code gstrInpMan and key FormFontSize, which is what
            ' ReadUnyo_Settei reads back into FromFontSize.
            Call FK01_WriteUnyoInfo("D57",
                                    gstrInpMan,
                                    "FormFontSize",
                                    CStr(Me.Font.Size),
                                    "",
                                    True, True, "", "", "")
        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this method, so the message ends with this
            ' class and method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errmsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If errmsg <> "" Then MessageBox.Show(errmsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub
    ''' <summary>
    ''' Loads this screen's stored settings into g_Settei, matching each record's key against the
    ''' item-name lists.
    ''' </summary>
    Private Sub ReadUnyo_Settei()
        Dim errmsg As String = ""
        Dim listUNYO_INFO As New List(Of FK01.gtypUnyoInfo)
        Dim wUnyoKEY As String
        Dim wUnyoVAL As Boolean

        Try
            With g_Settei
                '2)管理者権限の場合
                If gunyHYOJI_SETTEI_TANTO = genmKyokaKbn.Ari Then
                    Call FK01_GetUnyoInfo("D57",
                                      gstrInpMan,
                                      "",
                                      listUNYO_INFO,
                                      errmsg)
                Else    '1)一般権限の場合
                    Call FK01_GetUnyoInfo("D57",
                                      "9999",               '一般権限共通用にKey[9999]で取得
                                      "",
                                      listUNYO_INFO,
                                      errmsg)
                End If
                '   共通1の設定値を読込む
                For i As Integer = 0 To listUNYO_INFO.Count - 1
                    wUnyoKEY = listUNYO_INFO(i).UNYO_KEY
                    ' Only the text "1" gives True. Any other value, including "", gives False.
                    wUnyoVAL = CBool(If(listUNYO_INFO(i).UNYO_VAL = "1", 1, 0))
                    ' The first matching item name takes the value; keys with no match are
                    ' ignored.
                    For J As Integer = 0 To .Hyoji_ItemName.Count - 1
                        If wUnyoKEY = .Hyoji_ItemName(J) Then
                            .Hyoji_ItemValue(J) = wUnyoVAL
                            Exit For
                        End If
                    Next
                Next
                '   個別の設定値を読込む
                Call FK01_GetUnyoInfo("D57",
                                      gstrInpMan,
                                      "",
                                  listUNYO_INFO,
                                      errmsg)
                For i As Integer = 0 To listUNYO_INFO.Count - 1
                    wUnyoKEY = listUNYO_INFO(i).UNYO_KEY
                    wUnyoVAL = CBool(If(listUNYO_INFO(i).UNYO_VAL = "1", 1, 0))
                    If wUnyoKEY = "FormFontSize" Then
                        ' A non-numeric value makes CSng throw, which jumps to Catch and leaves
                        ' the remaining records unread.
                        .FromFontSize = CSng(listUNYO_INFO(i).UNYO_VAL)
                    Else
                        For J As Integer = 0 To .Kinou_ItemName.Count - 1
                            If wUnyoKEY = .Kinou_ItemName(J) Then
                                .Kinou_ItemValue(J) = wUnyoVAL
                                Exit For
                            End If
                        Next
                    End If
                Next
            End With
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            errmsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Shows whatever text errmsg holds when the Try block ends, whether it came from the
            ' lookups or from the Catch.
            If errmsg <> "" Then MessageBox.Show(errmsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

#End Region

End Class
