''' <summary>
''' Start of 商品損益一覧表 (LZ21): Sub Main, and the conditions and progress dialog that the list form,
''' its detail dialog and MDL_LZ21_001 share.
''' </summary>
Module MDL_LZ21_Main
    Public Const C_MSGBOX_TITLE As String = "商品損益一覧表"
    Public Const C_PG_ID As String = "LZ21"

    ''' <summary>抽出条件</summary>
    Public m_Joken As MDL_LZ21_001.Joken
    ''' <summary>処理中ダイアログ</summary>
    Public m_frmSyori As FRM_COM09_001

    Private m_mutex As System.Threading.Mutex

    ' Codes that MDL_LZ21_001 writes into its SQL, by the values the M52/D11/D31 columns and FkHanbai.ini
    ' hold (FKDef has the same codes under other names; 13 月別総平均 is not among them).
    ''' <summary>棚卸評価方法 (M52.TANA_HOU)</summary>
    Public Enum TANA_HOU
        HYOUJUN_GENKA = FKDef.genmTanaHou.StandardCost      '標準原価
        SAISYU_SIR = FKDef.genmTanaHou.LastSir              '最終仕入
        SOUKO_BETU_IDOU_HEIKIN = FKDef.genmTanaHou.SoukoMovingAvg '倉庫別移動平均
        TUKIBETU_SOU_HEIKIN = 13                            '月別総平均
        ROTTO_HEIHOU = FKDef.genmTanaHou.Lot                'ﾛｯﾄ原価
    End Enum
    ''' <summary>数量管理区分 (M52.SUR_KANRI_KBN)</summary>
    Public Enum SUR_KANRI_KBN
        ZENTAI = FKDef.genmSurKanriKbn.KanriSur             '数量管理
        JURYO = FKDef.genmSurKanriKbn.KanriJur              '重量管理
    End Enum
    ''' <summary>計上フラグ (KEIJO_FL)</summary>
    Public Enum KEIJO_FL
        MI = FKDef.genmKeijoFl.Mi
        KEIJO = FKDef.genmKeijoFl.Sumi
    End Enum
    ''' <summary>加工フラグ (D31.KAKOU_FL)</summary>
    Public Enum KAKOU_FL
        SIR = FKDef.genmKakouFl.Sir
        KAKOU = FKDef.genmKakouFl.Kakou
    End Enum
    ''' <summary>在庫基準 (gunyZAIKO_KJN)</summary>
    Public Enum ZAIKO_KJN
        DEN_YMD = FKDef.genmZaikoKjn.DenYmd
        INOUT_YMD = FKDef.genmZaikoKjn.HaitYmd
    End Enum
    ''' <summary>在庫要否 (M52.ZAIKO_YOUHI)</summary>
    Public Enum ZAIKO_YOUHI
        HI = FKDef.genmZaikoYouhi.NotNeed
        ZAI = FKDef.genmZaikoYouhi.Need
    End Enum
    ''' <summary>ロット管理フラグ (M52.LOT_FL)</summary>
    Public Enum LOT_FL
        NORMAL = FKDef.genmLotFl.Normal
        LOT = FKDef.genmLotFl.LOT
    End Enum

    <STAThread()> Sub Main()
        Dim msg As String = ""
        Dim owns As Boolean = False
        Try
            m_mutex = New System.Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            If Not m_mutex.WaitOne(0, False) Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            owns = True
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
            FK01.gstrPgID = C_PG_ID
            If FK01.FK01_Initialize(True, msg) <> 0 Then Exit Try
            FK01.FK01_WriteOpeLog("起動", "")
            Using f As New FRM_LZ21_001
                If f.DialogResult <> DialogResult.Abort Then Application.Run(f)
            End Using
            FK01.FK01_Finalize()
        Catch ex As Exception
            msg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If msg <> "" Then MessageBox.Show(msg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If owns Then m_mutex.ReleaseMutex()
        End Try
    End Sub
End Module
