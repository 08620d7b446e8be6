' Declares the controls, constants and shared state of a purchase entry form that extends a common
' base form and formats its detail grid with spreadsheet cell styles. Fields hold the edit mode,
' permissions, the loaded master and slip records and the lookup lists that the form's methods
' read and update between events. A header record is kept twice, as loaded and as edited, so the
' two can be compared. Two public events let other code react after the update work and the
' start-up background work.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors.Fields

''' <summary>
''' 仕入入力
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The two radio buttons choose between the processing-purchase kind and the ordinary-purchase
    ''' kind that the flag constants below represent.
    ''' </summary>
    Friend WithEvents radKakouFl_Kakou As Ctl_ColorRadio
    Friend WithEvents radKakouFl_Sir As Ctl_ColorRadio
    Friend WithEvents txtHaitYmd As Ctl_GcColorDate
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents cboEditor_Kazei As Ctl_GcColorCombo
    Friend WithEvents txtSirskNm2 As Ctl_GcColorText
    Friend WithEvents txtSirskNm1 As Ctl_GcColorText
    Friend WithEvents mnuRowCopy As Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblDenpyoInfo As Windows.Forms.Label
    Friend WithEvents lblMemo As Windows.Forms.Label
    Friend WithEvents pnlSokuden As Windows.Forms.Panel
    Friend WithEvents chkSokuden_NyukaLabel As Ctl_ColorCheck
    Friend WithEvents pnlHdLine_7 As Windows.Forms.Panel
    ''' <summary>
    ''' The path link, the clear and browse buttons and the title label together show and edit one
    ''' attached file path.
    ''' </summary>
    Friend WithEvents lblFilePath As Windows.Forms.LinkLabel
    Friend WithEvents btnFileClear As Windows.Forms.Button
    Friend WithEvents btnFileSansyo As Windows.Forms.Button
    Friend WithEvents lblFilePath_Title As Windows.Forms.Label
    Friend WithEvents chkDenchoUpload As Windows.Forms.CheckBox

#Region "Members"
    '■□■ 2009/09/26 Modify start
    Private Const C_GAMEN_NAME As String = "仕入入力"

    '■□■ 2009/12/04 Modify start
    '仕入明細の入力可能行数 C_SPD_DANSUU_ONELINE×明細限度数
    Private Const C_SPD_DANSUU_ONELINE As Integer = 3       '仕入の明細は、1行の商品を3段表示とする.
    '■□■ 2009/12/04 Modify end

    Private Const C_SIR_DENPYOUZEI_HINMEI As String = "消費税"

    ' 関連入力を行う時に、摘要をコピーするかのフラグ
    Private Const C_IS_COPY_TEKI_ON_RELAYINPUT As Boolean = True

    ' 直送先の最大件数に到達したら、処理を抜ける。起動時の設定を一括更新する。
    Private Const C_AUTOSET_CHOKUSOSAKI_HINDOMAX As Boolean = False

    ' 呼び出し時に関連入力でラベルを作成するためのもの
    Private Const C_NYU_LABEL_PGID As String = "DL31"
    ''' <summary>
    ''' The executable name goes with the program id above; both identify the label program that the
    ''' related-input action uses, not this form.
    ''' </summary>
    Private Const C_NYU_LABEL_EXENAME As String = "FkHb_DL31.exe"

    ''' <summary>
    ''' Program ids of the order reference and order-receipt reference child screens; their
    ''' permission levels are held in m_nKyokaKbn_HtuDsp and m_nKyokaKbn_JyuDsp.
    ''' </summary>
    Private Const C_HTUDSP_PGID As String = "D21S"              'D21S 発注参照
    Private Const C_JYUDSP_PGID As String = "D06S"              'D06S 受注参照仕入参照

    '明細列のスタイル名が同じもの.
    Private Const C_STYLENAME_CHK As String = "styChk"
    ''' <summary>
    ''' Detail columns that share a style name share one definition, so changing a style changes
    ''' every column that uses that name.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_MID As String = "styTextMid"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"     '20081117 add
    Private Const C_STYLENAME_YMD As String = "styYmd"
    Private Const C_STYLENAME_KIN As String = "styKin"
    Private Const C_STYLENAME_INTEGER As String = "styNum"
    '■□■ 2009/10/14 Add START
    '０判定がある時に設定する.
    Private Const C_STYLENAME_INTEGER_HIDE_ZERO As String = "styNum_HideZero"
    '■□■ 2009/10/14 Add END
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_TANIJUR As String = "styTaniJur"
    Private Const C_STYLENAME_NAGASA As String = "styNagasa"
    Private Const C_STYLENAME_SIR_SUR As String = "stySirSur"
    Private Const C_STYLENAME_TANKA As String = "styTanka"
    Private Const C_STYLENAME_HIJYU As String = "styHijyu"
    Private Const C_STYLENAME_METUKE As String = "styMetuke"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"
    Private Const C_STYLENAME_KOUSA As String = "styKousa"

    '加工仕入区分:1-加工仕入、0-加工仕入外
    Private Const C_KAKOU_MEI_FL_KAKOU As String = "1"
    Private Const C_KAKOU_MEI_FL_SIR As String = ""

    ''' <summary>
    ''' Layout information for the detail spreadsheet; each product takes C_SPD_DANSUU_ONELINE grid
    ''' rows, so 10 products need 3 × 10 = 30 rows.
    ''' </summary>
    Private m_SpdInfo As SpdComm2.gtypSpdInfo

    '■□■ 2009/10/19 Add start
    Private m_curEditor As Control 'アクティブなセルの型によるエディタの取得.
    '■□■ 2009/10/19 Add end

    '編集モード
    Private m_Mode As MyMode
    ''' <summary>
    ''' Permission and screen-allowance data kept alongside the edit mode and the current edit
    ''' target.
    ''' </summary>
    Private m_Kengen As typKengen
    Private m_GamenKyoka As typGamenKyoka
    Private m_Target As typTarget  '編集対象

#Region "■■ 2009/12/15 Add Start"
    '消費でなしの場合、加工費そのままにして仕入でなしに戻すとコードが未入力なのに区分欄が仕入になっている。

#End Region

    '■□■ 2010/06/29 Add Start
    '関連入力の権限値. 0:権限無し. 1:権限有り. 2:立ち上げのみ可能
    Private m_nKyokaKbn_NyukaLabel As Integer
    '■□■ 2010/06/29 Add End

    '2010/08/16 Add Start
    '発注状況の子画面権限
    Private m_nKyokaKbn_HtuDsp As Integer
    '2010/08/16 Add End

    '2012/11/22 Add Start
    '引用状況の子画面権限
    Private m_nKyokaKbn_JyuDsp As Integer
    '2012/11/22 End Add

    Private m_clsSir As CLS_D31_Sir
    Private m_clsHtu As CLS_D21_Htu
    '2012/11/22 Add Start
    Private m_clsJyu As CLS_D06_Jyu
    '2012/11/22 Add End
    '2014/02/20 Add Start
    '売上伝票クラス
    Private m_clsUri As CLS_D11_Uri
    '2014/02/20 End Add

    Private m_clsSirsk As CLS_M42_Sirsk
    Private m_clsKaisyu As CLS_M23_Kaisyu
    ''' <summary>
    ''' Comparing the loaded copy with the edited copy of the header shows which header values
    ''' changed during editing.
    ''' </summary>
    Private m_SirOld As CLS_D31_Sir.gtypSirHd '比較用に読み込んでおく.
    Private m_SirNew As CLS_D31_Sir.gtypSirHd '比較用に読み込んでおく.
    ''' <summary>
    ''' The supplier record and the payee record share one record type, so the same master class can
    ''' fill both.
    ''' </summary>
    Private m_Sirsk As CLS_M42_Sirsk.gtypSirsk          '仕入先レコード
    Private m_Sihsk As CLS_M42_Sirsk.gtypSirsk          '支払先レコード
    Private m_KazeiAll() As MDL_FK14.gtypFK14Kazei
    Private m_Saiban As typSaiban             '採番を行う場合 SirnoSaiban()
    Private m_Tanto As FK02.gtypTanto_REC               '選択された担当者.
    Private m_DenkuSir() As FK07.gtypFK07Denku '入力可能な伝区一覧.
    ''' <summary>
    ''' Index into m_DenkuSir of the slip type selected when the form starts.
    ''' </summary>
    Private m_nInitDenkuIdx As Integer
    Private m_Hinsyu() As FK07.gtypFK07Hinsyu  '品種一覧.
    Private m_Tani() As FK07.gtypFK07Tani      '単位一覧.
    Private m_KazeiSir() As FK07.gtypFK07Kazei '仕入伝票の課税区分一覧.
    ''' <summary>
    ''' Maps each entered grid row back to its row number in the source data.
    ''' </summary>
    Private m_MeisaiInput_HLineNo As typMeiHLineNoInput '明細の入力された行に対応する元データの行番号を格納.
    Private m_MeisaiInput_Hin As FK02.gtypHin_Rec
    Private m_MeisaiInput_Souko As FK13_ZAIKO.typZaikoCalcInfo
    Private m_MeisaiInput_JLineNo As FK03JyuMei.gtypFK03JyuMei
    Private m_MeisaiInput_LotNo As FK13Lot.gtypFK13SelLot
    '■□■ 2009/12/04 Add start
    Private m_PreVal As typPreVal                           '以前の値を保持しておくもの.
    '■□■ 2010/05/19 Mod Add End.
    Private m_BdTotal As typBdTotal                         'ボディ部の小計.

    ''' <summary>
    ''' Holds the state of the immediate arrival-label option offered by chkSokuden_NyukaLabel.
    ''' </summary>
    Private m_bLetSokudenNyukaLabel As Boolean

    ''' <summary>
    ''' The update worker and the start-up worker each have their own state field, so their runs do
    ''' not share data.
    ''' </summary>
    Private m_BgKousin As typBgKousinInfo '更新バックグランドワーカー.用.
    Private m_BgKick As typBgKickInfo       '起動時専用.

    Private m_KjnDate As typKjnDate         '補助カレンダー

    Private m_SimeYmdChkArgs As FK01.gtypSimeYmdChkArgs


    Private m_FK08SirTnkArg As FK08.gtypFK08SirTnkArg
    ''' <summary>
    ''' Stock-check results are kept in an array, so several checks can be held at the same time.
    ''' </summary>
    Private m_ZaikoChecked() As typZaikoChecked
    '■□■ 2009/09/26 Modify end

#End Region

#Region "構造体の新規定義"
#End Region

    ''' <summary>
    ''' Raised after the update background work and after the start-up background work; handlers
    ''' must match the named delegate types.
    ''' </summary>
    Public Event AfterBgwKousin As AfterBgwKousinEventHandler
    Public Event AfterBgwKick As AfterBgwKickEventHandler

End Class
