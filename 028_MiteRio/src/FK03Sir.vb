' Provides a lookup dialog for purchase records and reads one or all versions of a record from the
' database. ShowSansyo opens the FRM_FK03_SIR form modally and collects the user's picks through
' the shared m_SansyoInfo. It keeps the form in m_SansyoForm for reuse until a failure or
' EndSansyo releases it. GetOneDenpyoWithLog and GetDenpyoLstWithLog both run the query built by
' MakeSqlRead, which unions D31_SIR_HD with the before-update rows of DR31_SIR_HD_LOG. SetToStruct
' then turns each returned row into a gtypFK03Sir.
Option Strict On
Option Explicit On

Public Module FK03Sir

    'Const--------------------------------------------------------------------
    Private Const C_MODULE_NAME As String = "FK03Sir"

    ''' <summary>
    ''' Cached dialog instance shared by ShowSansyo and EndSansyo. It is Nothing until the first
    ''' ShowSansyo, and again after a failed ShowSansyo or after EndSansyo.
    ''' </summary>
    Public m_SansyoForm As FRM_FK03_SIR
    ''' <summary>
    ''' State passed between this module and the dialog. ShowSansyo resets it before each display
    ''' and reads IsSelected and SelLst after ShowDialog returns.
    ''' </summary>
    Public m_SansyoInfo As gtypFK03SirInfo

    ''' <summary>
    ''' One purchase row as produced by MakeSqlRead's query; SetToStruct reads each field from the
    ''' column of the same name.
    ''' </summary>
    Public Structure gtypFK03Sir
        Public KAISYA_CD As String
        Public DATA_NO As Integer
        Public SETL_YMD As String
        Public MON_SIMYMD As String
        Public DEN_YMD As String
        Public HAIT_YMD As String
        Public TIKU_CD As String
        Public DEN_NO As Integer
        Public SIHSK_CD As String
        Public SIRSK_CD As String
        Public SIRSK_NM1 As String
        Public SIRSK_NM2 As String
        Public GOTANTOU As String
        Public GENKAKE_FL As genmGenKakeFl
        Public KAKOU_FL As genmKakouFl
        Public TAX_PROC_FL As genmTaxProcFl
        Public JDATA_NO As Integer
        Public JYU_NO As String
        Public HDATA_NO As Integer
        Public HTU_NO As String
        Public TAN_CD As String
        Public BUKA_CD As String
        Public JIGYOU_CD As String
        Public PROJ_CD As String
        Public KENMEI As String
        Public CHOKUSO_CD As String
        Public CHOKUSO_NM1 As String
        Public CHOKUSO_NM2 As String
        Public POST_NO As String
        Public ADR1 As String
        Public ADR2 As String
        Public TELNO As String
        Public SIME_YMD As String
        Public KEIJO_FL As genmKeijoFl
        Public TEKI_CD As String
        Public TEKI_NM1 As String
        Public TEKI_NM2 As String
        Public MEMO As String
        Public CHECK_FL As Integer
        Public DEN_FL As Integer
        Public TENSO_FL As genmTensoFl
        Public SIH_FL As Integer
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        Public CNTER As Integer
        ''' <summary>
        ''' Holds 0 for rows from D31_SIR_HD, because the query supplies a literal 0 for them. For
        ''' rows from DR31_SIR_HD_LOG it holds the stored LOG_FL value.
        ''' </summary>
        Public LOG_FL As genmLogKbn
        ''' <summary>
        ''' These four fields come from LEFT JOINs on master tables and hold "" when no matching
        ''' master row exists.
        ''' </summary>
        Public TIKU_NM As String
        Public SIRSK_RM As String
        Public TAN_RM As String
        Public JIGYOU_RM As String

        ''' <summary>
        ''' Resets every field to an empty string, to 0, or to the enum default shown. SetToStruct
        ''' calls this first, so any field it does not read keeps these values.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = ""
            DATA_NO = 0
            SETL_YMD = ""
            MON_SIMYMD = ""
            DEN_YMD = ""
            HAIT_YMD = ""
            TIKU_CD = ""
            DEN_NO = 0
            SIHSK_CD = ""
            SIRSK_CD = ""
            SIRSK_NM1 = ""
            SIRSK_NM2 = ""
            GOTANTOU = ""
            GENKAKE_FL = genmGenKakeFl.Kake
            KAKOU_FL = genmKakouFl.Sir
            TAX_PROC_FL = genmTaxProcFl.SeiqSoto
            JDATA_NO = 0
            JYU_NO = ""
            HDATA_NO = 0
            HTU_NO = ""
            TAN_CD = ""
            BUKA_CD = ""
            JIGYOU_CD = ""
            PROJ_CD = ""
            KENMEI = ""
            CHOKUSO_CD = ""
            CHOKUSO_NM1 = ""
            CHOKUSO_NM2 = ""
            POST_NO = ""
            ADR1 = ""
            ADR2 = ""
            TELNO = ""
            SIME_YMD = ""
            KEIJO_FL = genmKeijoFl.Mi
            TEKI_CD = ""
            TEKI_NM1 = ""
            TEKI_NM2 = ""
            MEMO = ""
            CHECK_FL = 0
            DEN_FL = 0
            TENSO_FL = genmTensoFl.Mi
            SIH_FL = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            ' CNTER starts at -1, while the other numeric fields start at 0.
            CNTER = -1
            ' 0 matches the literal LOG_FL that MakeSqlRead gives rows from D31_SIR_HD.
            LOG_FL = CType(0, genmLogKbn)
            TIKU_NM = ""
            SIRSK_RM = ""
            TAN_RM = ""
            JIGYOU_RM = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Shared selection state that the dialog fills and that EndSansyo signals through
    ''' LetFormClose.
    ''' </summary>
    Public Structure gtypFK03SirInfo
        ''' <summary>
        ''' Rows chosen in the dialog. ShowSansyo hands this list object itself to the caller when
        ''' IsSelected is True.
        ''' </summary>
        Public SelLst As List(Of gtypFK03Sir)
        ''' <summary>
        ''' Tested after ShowDialog returns: True gives result 0, False gives 100.
        ''' </summary>
        Public IsSelected As Boolean
        ''' <summary>
        ''' EndSansyo sets this to True just before it calls Close on the form.
        ''' </summary>
        Public LetFormClose As Boolean
        Public Sub Initialize()
            ' A new list on every Initialize means a list already handed to an earlier caller is
            ' not cleared or refilled by a later session.
            SelLst = New List(Of gtypFK03Sir)
            SelLst.Clear()
            IsSelected = False
            LetFormClose = False
        End Sub
    End Structure

    ''' <summary>
    ''' 初期化状態
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum genmFK03InitialCond_KeijoFl
        ''' <summary>
        ''' 未計上で表示
        ''' </summary>
        ''' <remarks></remarks>
        Mi = 0
        ''' <summary>
        ''' 計上済で表示
        ''' </summary>
        ''' <remarks></remarks>
        Sumi
        ''' <summary>
        ''' 問わない
        ''' </summary>
        ''' <remarks></remarks>
        Any = -1
    End Enum

    ''' <summary>
    ''' 初期化状態
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum genmFK03SirInitialCond_LogData
        ''' <summary>
        ''' 未設定
        ''' </summary>
        OutOfUse

        ''' <summary>
        ''' ログファイルのデータもある状態で表示する
        ''' </summary>
        Include

        ''' <summary>
        ''' ログファイルのデータは無い状態で表示する
        ''' </summary>
        Declude
    End Enum

    ''' <summary>
    ''' Carries the four ShowSansyo option arguments into the FRM_FK03_SIR constructor, so they take
    ''' effect only when a new form is built. Default_KeijoFl uses Mi = 0, Sumi = 1 and Any = -1.
    ''' Default_LogData uses OutOfUse = 0, Include = 1 and Declude = 2.
    ''' </summary>
    Public Structure gtypFK03SirInitialCond
        ''' <summary>
        ''' 計上／未計上の初期設定
        ''' </summary>
        ''' <remarks></remarks>
        Public Default_KeijoFl As genmFK03InitialCond_KeijoFl

        ''' <summary>
        ''' 複数選択して可
        ''' </summary>
        Public CanMultiSelect As Boolean

        ''' <summary>
        ''' 伝票表示が可能かどうか
        ''' </summary>
        Public CanUseDenpyoHyouji As Boolean

        ''' <summary>
        ''' ログデータを含んだ状態で表示する際の設定
        ''' </summary>
        Public Default_LogData As genmFK03SirInitialCond_LogData
    End Structure

#Region "参照関連"
    '''' <summary>
    '''' 参照画面の起動とデータの設定
    '''' </summary>
    '''' <param name="PI_OwnerForm">参照フォームにセットする親のフォーム</param>
    '''' <param name="PO_SelLst">参照画面で選択された仕入サマリ情報を設定するリスト</param>
    '''' <param name="PI_CanMultiSelect">複数選択して可</param>
    '''' <returns>0:選択、100:キャンセル、-255:失敗</returns>
    '''' <remarks>参照フォームの表示・データ表示・ユーザ入力処理を実施</remarks>
    Public Function ShowSansyo(ByRef PI_OwnerForm As Form,
                               ByRef PO_SelLst As List(Of gtypFK03Sir),
                               Optional ByVal PI_InitialCond_KeijoFl As _
                               genmFK03InitialCond_KeijoFl = genmFK03InitialCond_KeijoFl.Any,
                               Optional ByVal PI_CanMultiSelect As Boolean = False,
                               Optional ByVal PI_CanUseDenpyoHyouji As Boolean = False,
                               Optional ByVal PI_InitialCond_LogData _
                               As genmFK03SirInitialCond_LogData = _
                                    genmFK03SirInitialCond_LogData.OutOfUse) As Integer
        Dim P_ErrMsg As String = ""
        ' Starts at -255 so that every exit before the selection check reports failure.
        Dim r As Integer = -255

        Try
            '引数チェック-----------------------------------------------------
            P_ErrMsg = ""

            ' The caller's list is emptied first, so a cancel leaves it empty. If the list is
            ' Nothing, this throws and the Catch reports the error, with r still -255.
            PO_SelLst.Clear()

            ' Clears the previous session's selection and close flag before the form can write new
            ' ones.
            m_SansyoInfo.Initialize()

            ' The option arguments are used only when the form is created here. A cached form from
            ' an earlier call is shown again without them.
            If m_SansyoForm Is Nothing Then
                Dim l_formCond As New gtypFK03SirInitialCond

                l_formCond.Default_KeijoFl = PI_InitialCond_KeijoFl
                l_formCond.CanMultiSelect = PI_CanMultiSelect
                l_formCond.CanUseDenpyoHyouji = PI_CanUseDenpyoHyouji
                l_formCond.Default_LogData = PI_InitialCond_LogData

                m_SansyoForm = New FRM_FK03_SIR(l_formCond)

                ' When the new form comes back with DialogResult.Abort, the method leaves with
                ' -255 and shows no message. The Finally block then disposes the form so the next
                ' call builds a new one.
                If m_SansyoForm.DialogResult = DialogResult.Abort Then
                    Exit Try
                End If
            End If

            ' Blocks until the dialog hides or closes; the result is read only from m_SansyoInfo
            ' after this returns.
            m_SansyoForm.ShowDialog(PI_OwnerForm)
            'Mono: 隠して閉じたダイアログの後も呼び出し元の画面を使えるようにする
            PI_OwnerForm.Enabled = True

            If m_SansyoInfo.IsSelected Then
                ' Because PO_SelLst is ByRef, the caller's variable now points to
                ' m_SansyoInfo.SelLst rather than its own list.
                PO_SelLst = m_SansyoInfo.SelLst
                r = 0
            Else
                r = 100
            End If
        Catch ex As Exception
            ' Frame 0 of a trace taken here is this method, so the message names
            ' FK03Sir.ShowSansyo rather than the place that threw.
            Dim frm As StackFrame = (New StackTrace()).GetFrame(0)
            P_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        frm.GetMethod.ReflectedType.ToString & vbCrLf & _
                        frm.GetMethod.Name
        Finally
            ' A failure drops the cached form, so the next ShowSansyo builds one with fresh
            ' arguments. The inner Try absorbs the NullReferenceException when no form exists yet.
            ' After a selection (0) or a cancel (100), the form stays cached.
            If r < 0 Then
                Try
                    m_SansyoForm.Dispose()
                    m_SansyoForm = Nothing
                Catch ex As Exception
                End Try
            End If
            ' A message is shown only when the Catch ran; the Abort path returns -255 silently.
            If P_ErrMsg <> "" Then
                MessageBox.Show(P_ErrMsg, C_MODULE_NAME, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return r
    End Function

    '''' <summary>
    '''' 参照フォームの終了
    '''' </summary>
    '''' <remarks></remarks>
    Public Sub EndSansyo()
        Try
            ' Does nothing when no form is cached, so calling it twice is harmless.
            If Not m_SansyoForm Is Nothing Then
                ' Set before Close so the flag is already True in m_SansyoInfo while the form
                ' closes.
                m_SansyoInfo.LetFormClose = True
                m_SansyoForm.Close()
                ' Clearing the cache forces the next ShowSansyo to construct a new form with its
                ' own arguments.
                m_SansyoForm = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "伝票処理関連"
    ''' <summary>
    ''' データNoより仕入データ及び関連フラグを取り出す
    ''' </summary>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PO_Struct">データ読込先</param>
    ''' <param name="PO_ErrMsg">ErrMsg(出力)</param>
    ''' <returns>0:成功、15:該当データなし、-255:失敗</returns>
    ''' <remarks></remarks>
    Public Function GetOneDenpyoWithLog(ByVal PI_DataNo As Integer, _
                                        ByRef PO_Struct As gtypFK03Sir, _
                                        ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 on read errors or exceptions, with PO_ErrMsg explaining why; PO_Struct is not
        ' touched on those paths.
        Dim r As Integer = -255

        Dim l_sqlStr As String
        Dim l_ds As DataSet = Nothing
        Dim l_comerr As Com01Def.Com01Err
        Try
            '引数チェック-----------------------------------------------------
            PO_ErrMsg = ""

            ' Selects by DATA_NO only; passing 0 leaves just the company filter, so every row for
            ' the company is read.
            l_sqlStr = MakeSqlRead(PI_DataNo, 0)

            l_ds = New DataSet
            l_comerr = FK01.gcnnMain.ExecuteAdapter(l_sqlStr, l_ds, "")

            If l_comerr <> Com01Def.Com01Err.Ok Then
                ' Com01Err.Inv maps to 15 with an empty PO_ErrMsg; any other error code keeps -255
                ' and sets a message.
                If l_comerr = Com01Def.Com01Err.Inv Then
                    r = 15
                Else
                    PO_ErrMsg = "仕入データ、仕入履歴データの読み込みに失敗しました。"
                End If
                Exit Try
            End If

            ' Takes the first row in the ORDER BY sequence. For a DATA_NO found in both the
            ' current and the log table, that is the row with the latest MNT_YMD.
            Dim l_dr As DataRow = l_ds.Tables(0).Rows(0)
            ' A DBNull in any column not wrapped in ISNULL makes SetToStruct throw, and the Catch
            ' above turns that into PO_ErrMsg with r = -255.
            SetToStruct(l_dr, PO_Struct)
            r = 0
        Catch ex As Exception
            Dim frm As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        frm.GetMethod.ReflectedType.ToString & vbCrLf & _
                        frm.GetMethod.Name
        Finally
            ' The DataSet is disposed on every path, including early Exit Try and exceptions.
            Try
                If Not l_ds Is Nothing Then
                    l_ds.Dispose()
                    l_ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return r
    End Function

    ''' <summary>
    ''' 伝票NOより仕入データ及び関連フラグを取り出す(同一伝票NOの仕入データ複数取得)
    ''' </summary>
    ''' <param name="PI_DenNo">伝票NO</param>
    ''' <param name="PO_DataList">各履歴・バージョンの仕入データを受け渡すList</param>
    ''' <param name="PO_ErrMsg">ErrMsg(出力)</param>
    ''' <returns>0:成功、15:該当データなし、-255:失敗</returns>
    ''' <remarks></remarks>
    Public Function GetDenpyoLstWithLog(ByVal PI_DenNo As Integer, _
                                        ByRef PO_DataList As List(Of gtypFK03Sir), _
                                        ByRef PO_ErrMsg As String) As Integer
        ' Same return codes as GetOneDenpyoWithLog, but all matching rows are returned instead of
        ' the first one.
        Dim r As Integer = -255

        Dim l_sqlStr As String
        Dim l_ds As DataSet = Nothing
        Dim l_comerr As Com01Def.Com01Err
        ' One structure is reused for every row. Since gtypFK03Sir is a value type, each Add
        ' stores a copy, so later rows do not overwrite earlier entries.
        Dim l_Struct As New gtypFK03Sir
        Try
            '引数チェック-----------------------------------------------------
            PO_ErrMsg = ""
            ' A Nothing list is reported through PO_ErrMsg with -255 instead of throwing.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "仕入データを設定するリストがNothingです"
                Exit Try
            End If
            PO_DataList.Clear()

            ' Selects by DEN_NO only, so the current row and every before-update log version of
            ' each record with that number are returned. A DEN_NO of 0 returns all rows for the
            ' company.
            l_sqlStr = MakeSqlRead(0, PI_DenNo)

            l_ds = New DataSet
            l_comerr = FK01.gcnnMain.ExecuteAdapter(l_sqlStr, l_ds, "")

            If l_comerr <> Com01Def.Com01Err.Ok Then
                If l_comerr = Com01Def.Com01Err.Inv Then
                    r = 15
                Else
                    PO_ErrMsg = "仕入データ、仕入履歴データの読み込みに失敗しました。"
                End If
                Exit Try
            End If

            With l_ds.Tables(0)
                ' List order follows the query's ORDER BY: DEN_YMD, then DATA_NO, then MNT_YMD,
                ' each newest first.
                For i As Integer = 0 To .Rows.Count - 1
                    Dim l_dr As DataRow = .Rows(i)
                    SetToStruct(l_dr, l_Struct)
                    PO_DataList.Add(l_Struct)
                Next
            End With
            r = 0
        Catch ex As Exception
            Dim frm As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        frm.GetMethod.ReflectedType.ToString & vbCrLf & _
                        frm.GetMethod.Name
        Finally
            Try
                If Not l_ds Is Nothing Then
                    l_ds.Dispose()
                    l_ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return r
    End Function

    ''' <summary>
    ''' 仕入テーブルの読み込みSQL用文字列を作成する
    ''' </summary>
    ''' <param name="PI_DataNo"></param>
    ''' <param name="PI_DenNo"></param>
    ''' <returns>SQL用文字列</returns>
    Private Function MakeSqlRead(ByVal PI_DataNo As Integer, _
                                ByVal PI_DenNo As Integer) As String
        ' Builds one SELECT over a UNION ALL of D31_SIR_HD and DR31_SIR_HD_LOG. Both halves use
        ' the same column list and joins, so the rows line up column by column. A zero argument
        ' drops its condition.
        Dim r As String = ""
        r = ""

        ' The outer SELECT wraps the union so that ORDER BY can apply to both halves together
        ' through the alias SHA.
        r += "SELECT "
        r += " SHA.* "
        r += "FROM "
        r += " ("

        '仕入テーブル-----------------------------------------------------------------------------------
        r += "("
        r += "SELECT "
        r += " SH.KAISYA_CD, "
        r += " SH.DATA_NO, "
        r += " SH.SETL_YMD, "
        r += " SH.MON_SIMYMD, "
        r += " SH.DEN_YMD, "
        r += " SH.HAIT_YMD, "
        r += " SH.TIKU_CD, "
        r += " SH.DEN_NO, "
        r += " SH.SIHSK_CD, "
        r += " SH.SIRSK_CD, "
        r += " SH.SIRSK_NM1, "
        r += " SH.SIRSK_NM2, "
        r += " SH.GOTANTOU, "
        r += " SH.GENKAKE_FL, "
        r += " SH.KAKOU_FL, "
        r += " SH.TAX_PROC_FL, "
        r += " SH.JDATA_NO, "
        r += " SH.JYU_NO, "
        r += " SH.HDATA_NO, "
        r += " SH.HTU_NO, "
        r += " SH.TAN_CD, "
        r += " SH.BUKA_CD, "
        r += " SH.JIGYOU_CD, "
        r += " SH.PROJ_CD, "
        r += " SH.KENMEI, "
        r += " SH.CHOKUSO_CD, "
        r += " SH.CHOKUSO_NM1, "
        r += " SH.CHOKUSO_NM2, "
        r += " SH.POST_NO, "
        r += " SH.ADR1, "
        r += " SH.ADR2, "
        r += " SH.TELNO, "
        r += " SH.SIME_YMD, "
        r += " SH.KEIJO_FL, "
        r += " SH.TEKI_CD, "
        r += " SH.TEKI_NM1, "
        r += " SH.TEKI_NM2, "
        r += " SH.MEMO, "
        r += " SH.CHECK_FL, "
        r += " SH.DEN_FL, "
        r += " SH.TENSO_FL, "
        r += " SH.SIH_FL, "
        r += " SH.TRK_YMD, "
        r += " SH.MNT_YMD, "
        r += " SH.CHG_YMD, "
        r += " SH.INPMAN, "
        r += " SH.CNTER, "
        ' The current table has no LOG_FL column, so a literal 0 fills that position and keeps
        ' both halves' column lists aligned.
        r += " 0 AS LOG_FL, "
        ' LEFT JOIN yields NULL names when a master row is missing. ISNULL turns these into '' so
        ' that CStr in SetToStruct does not fail on DBNull.
        r += " ISNULL(TI.TIKU_NM, '') AS TIKU_NM, "
        r += " ISNULL(SR.SIRSK_RM, '') AS SIRSK_RM, "
        r += " ISNULL(TN.TAN_RM, '') AS TAN_RM, "
        r += " ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM "
        r += "FROM "
        r += " D31_SIR_HD AS SH "
        r += " LEFT JOIN M27_TIKU AS TI ON "
        r += "  (SH.KAISYA_CD = TI.KAISYA_CD AND "
        r += "   SH.TIKU_CD = TI.TIKU_CD) "
        r += " LEFT JOIN M42_SIRSK AS SR ON "
        r += "  (SH.KAISYA_CD = SR.KAISYA_CD AND "
        r += "   SH.SIRSK_CD = SR.SIRSK_CD) "
        r += " LEFT JOIN M29_TANTO AS TN ON "
        r += "  (SH.KAISYA_CD = TN.KAISYA_CD AND "
        r += "   SH.TAN_CD = TN.TAN_CD) "
        r += " LEFT JOIN M20_JIGYOUSYO AS JG ON "
        r += "  (SH.KAISYA_CD = JG.KAISYA_CD AND "
        r += "   SH.JIGYOU_CD = JG.JIGYOU_CD) "

        ' Each optional condition ends with " AND ", so the company condition must come last to
        ' close the clause. For example, (12, 0) gives WHERE SH.DATA_NO = 12 AND SH.KAISYA_CD =
        ' '...'.
        r += "WHERE "
        If PI_DataNo <> 0 Then
            r += " SH.DATA_NO = " & PI_DataNo & " AND "
        End If
        If PI_DenNo <> 0 Then
            r += " SH.DEN_NO = " & PI_DenNo & " AND "
        End If
        ' Doubling single quotes keeps a company code such as A'B inside the literal as 'A''B'.
        r += " SH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
        r += ")"
        '-----------------------------------------------------------------------------------------------

        r += " UNION ALL "


        '仕入ログテーブル-----------------------------------------------------------------------------------
        r += "("
        r += "SELECT "
        r += " SHL.KAISYA_CD, "
        r += " SHL.DATA_NO, "
        r += " SHL.SETL_YMD, "
        r += " SHL.MON_SIMYMD, "
        r += " SHL.DEN_YMD, "
        r += " SHL.HAIT_YMD, "
        r += " SHL.TIKU_CD, "
        r += " SHL.DEN_NO, "
        r += " SHL.SIHSK_CD, "
        r += " SHL.SIRSK_CD, "
        r += " SHL.SIRSK_NM1, "
        r += " SHL.SIRSK_NM2, "
        r += " SHL.GOTANTOU, "
        r += " SHL.GENKAKE_FL, "
        r += " SHL.KAKOU_FL, "
        r += " SHL.TAX_PROC_FL, "
        r += " SHL.JDATA_NO, "
        r += " SHL.JYU_NO, "
        r += " SHL.HDATA_NO, "
        r += " SHL.HTU_NO, "
        r += " SHL.TAN_CD, "
        r += " SHL.BUKA_CD, "
        r += " SHL.JIGYOU_CD, "
        r += " SHL.PROJ_CD, "
        r += " SHL.KENMEI, "
        r += " SHL.CHOKUSO_CD, "
        r += " SHL.CHOKUSO_NM1, "
        r += " SHL.CHOKUSO_NM2, "
        r += " SHL.POST_NO, "
        r += " SHL.ADR1, "
        r += " SHL.ADR2, "
        r += " SHL.TELNO, "
        r += " SHL.SIME_YMD, "
        r += " SHL.KEIJO_FL, "
        r += " SHL.TEKI_CD, "
        r += " SHL.TEKI_NM1, "
        r += " SHL.TEKI_NM2, "
        r += " SHL.MEMO, "
        r += " SHL.CHECK_FL, "
        r += " SHL.DEN_FL, "
        r += " SHL.TENSO_FL, "
        r += " SHL.SIH_FL, "
        r += " SHL.TRK_YMD, "
        r += " SHL.MNT_YMD, "
        r += " SHL.CHG_YMD, "
        r += " SHL.INPMAN, "
        r += " SHL.CNTER, "
        r += " SHL.LOG_FL, "
        r += " ISNULL(TI.TIKU_NM, '') AS TIKU_NM, "
        r += " ISNULL(SR.SIRSK_RM, '') AS SIRSK_RM, "
        r += " ISNULL(TN.TAN_RM, '') AS TAN_RM, "
        r += " ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM "
        r += "FROM "
        r += " DR31_SIR_HD_LOG AS SHL "
        r += " LEFT JOIN M27_TIKU AS TI ON "
        r += "  (SHL.KAISYA_CD = TI.KAISYA_CD AND "
        r += "   SHL.TIKU_CD = TI.TIKU_CD) "
        r += " LEFT JOIN M42_SIRSK AS SR ON "
        r += "  (SHL.KAISYA_CD = SR.KAISYA_CD AND "
        r += "   SHL.SIRSK_CD = SR.SIRSK_CD) "
        r += " LEFT JOIN M29_TANTO AS TN ON "
        r += "  (SHL.KAISYA_CD = TN.KAISYA_CD AND "
        r += "   SHL.TAN_CD = TN.TAN_CD) "
        r += " LEFT JOIN M20_JIGYOUSYO AS JG ON "
        r += "  (SHL.KAISYA_CD = JG.KAISYA_CD AND "
        r += "   SHL.JIGYOU_CD = JG.JIGYOU_CD) "

        r += "WHERE "
        If PI_DataNo <> 0 Then
            r += " SHL.DATA_NO = " & PI_DataNo & " AND "
        End If
        If PI_DenNo <> 0 Then
            r += " SHL.DEN_NO = " & PI_DenNo & " AND "
        End If
        ' Only log rows whose LOG_FL equals genmLogKbn.BeforeUpdate are included; other log kinds
        ' are excluded.
        r += " SHL.LOG_FL = " & genmLogKbn.BeforeUpdate & " AND "
        r += " SHL.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
        r += ")"
        '-----------------------------------------------------------------------------------------------

        r += " ) AS SHA "

        ' MNT_YMD comes last, so the versions of one DATA_NO are listed newest first;
        ' GetOneDenpyoWithLog depends on this order.
        r += "ORDER BY "
        r += " SHA.DEN_YMD DESC, SHA.DATA_NO DESC, SHA.MNT_YMD DESC "
        Return r
    End Function

    ''' <summary>
    ''' Fills PO_Struct from one row of MakeSqlRead's result; the column names used here must match
    ''' that query's select list.
    ''' </summary>
    Public Sub SetToStruct(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypFK03Sir)
        ' Resets first, so no value from a previous row carries over when the caller reuses the
        ' same structure.
        PO_Struct.Initialize()
        ' String columns are trimmed, so fixed-width values padded with spaces compare equal to
        ' their plain form.
        PO_Struct.KAISYA_CD = CStr(PI_dr.Item("KAISYA_CD")).Trim
        PO_Struct.DATA_NO = CInt(PI_dr.Item("DATA_NO"))
        PO_Struct.SETL_YMD = CStr(PI_dr.Item("SETL_YMD")).Trim
        PO_Struct.MON_SIMYMD = CStr(PI_dr.Item("MON_SIMYMD")).Trim
        PO_Struct.DEN_YMD = CStr(PI_dr.Item("DEN_YMD")).Trim
        PO_Struct.HAIT_YMD = CStr(PI_dr.Item("HAIT_YMD")).Trim
        PO_Struct.TIKU_CD = CStr(PI_dr.Item("TIKU_CD")).Trim
        PO_Struct.DEN_NO = CInt(PI_dr.Item("DEN_NO"))
        PO_Struct.SIHSK_CD = CStr(PI_dr.Item("SIHSK_CD")).Trim
        PO_Struct.SIRSK_CD = CStr(PI_dr.Item("SIRSK_CD")).Trim
        PO_Struct.SIRSK_NM1 = CStr(PI_dr.Item("SIRSK_NM1")).Trim
        PO_Struct.SIRSK_NM2 = CStr(PI_dr.Item("SIRSK_NM2")).Trim
        PO_Struct.GOTANTOU = CStr(PI_dr.Item("GOTANTOU")).Trim
        ' Flags are read as integers and cast to their enums; a value with no named member is kept
        ' as its number.
        PO_Struct.GENKAKE_FL = CType(CInt(PI_dr.Item("GENKAKE_FL")), genmGenKakeFl)
        PO_Struct.KAKOU_FL = CType(CInt(PI_dr.Item("KAKOU_FL")), genmKakouFl)
        PO_Struct.TAX_PROC_FL = CType(CInt(PI_dr.Item("TAX_PROC_FL")), genmTaxProcFl)
        PO_Struct.JDATA_NO = CInt(PI_dr.Item("JDATA_NO"))
        PO_Struct.JYU_NO = CStr(PI_dr.Item("JYU_NO")).Trim
        PO_Struct.HDATA_NO = CInt(PI_dr.Item("HDATA_NO"))
        PO_Struct.HTU_NO = CStr(PI_dr.Item("HTU_NO")).Trim
        PO_Struct.TAN_CD = CStr(PI_dr.Item("TAN_CD")).Trim
        PO_Struct.BUKA_CD = CStr(PI_dr.Item("BUKA_CD")).Trim
        PO_Struct.JIGYOU_CD = CStr(PI_dr.Item("JIGYOU_CD")).Trim
        PO_Struct.PROJ_CD = CStr(PI_dr.Item("PROJ_CD")).Trim
        PO_Struct.KENMEI = CStr(PI_dr.Item("KENMEI")).Trim
        PO_Struct.CHOKUSO_CD = CStr(PI_dr.Item("CHOKUSO_CD")).Trim
        PO_Struct.CHOKUSO_NM1 = CStr(PI_dr.Item("CHOKUSO_NM1")).Trim
        PO_Struct.CHOKUSO_NM2 = CStr(PI_dr.Item("CHOKUSO_NM2")).Trim
        PO_Struct.POST_NO = CStr(PI_dr.Item("POST_NO")).Trim
        PO_Struct.ADR1 = CStr(PI_dr.Item("ADR1")).Trim
        PO_Struct.ADR2 = CStr(PI_dr.Item("ADR2")).Trim
        PO_Struct.TELNO = CStr(PI_dr.Item("TELNO")).Trim
        PO_Struct.SIME_YMD = CStr(PI_dr.Item("SIME_YMD")).Trim
        PO_Struct.KEIJO_FL = CType(CInt(PI_dr.Item("KEIJO_FL")), genmKeijoFl)
        PO_Struct.TEKI_CD = CStr(PI_dr.Item("TEKI_CD")).Trim
        PO_Struct.TEKI_NM1 = CStr(PI_dr.Item("TEKI_NM1")).Trim
        PO_Struct.TEKI_NM2 = CStr(PI_dr.Item("TEKI_NM2")).Trim
        PO_Struct.MEMO = CStr(PI_dr.Item("MEMO")).Trim
        PO_Struct.CHECK_FL = CInt(PI_dr.Item("CHECK_FL"))
        PO_Struct.DEN_FL = CInt(PI_dr.Item("DEN_FL"))
        PO_Struct.TENSO_FL = CType(CInt(PI_dr.Item("TENSO_FL")), genmTensoFl)
        PO_Struct.SIH_FL = CInt(PI_dr.Item("SIH_FL"))
        ' Uses invariant formatting so the stored text is always in the form yyyy/MM/dd HH:mm:ss,
        ' whatever the current culture.
        PO_Struct.TRK_YMD = CDate(PI_dr.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", _
                                                                  Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.MNT_YMD = CDate(PI_dr.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", _
                                                                    Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.CHG_YMD = CDate(PI_dr.Item("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", _
                                                                    Globalization.DateTimeFormatInfo.InvariantInfo)

        PO_Struct.INPMAN = CStr(PI_dr.Item("INPMAN")).Trim
        PO_Struct.CNTER = CType(PI_dr.Item("CNTER"), Integer)
        ' This is the 0 supplied for current rows or the LOG_FL stored in the log table, cast
        ' directly to genmLogKbn.
        PO_Struct.LOG_FL = CType(PI_dr.Item("LOG_FL"), genmLogKbn)

        ' These four columns never carry DBNull because the query wraps them in ISNULL.
        PO_Struct.TIKU_NM = CStr(PI_dr.Item("TIKU_NM")).Trim
        PO_Struct.SIRSK_RM = CStr(PI_dr.Item("SIRSK_RM")).Trim
        PO_Struct.TAN_RM = CStr(PI_dr.Item("TAN_RM")).Trim
        PO_Struct.JIGYOU_RM = CStr(PI_dr.Item("JIGYOU_RM")).Trim
    End Sub
#End Region

End Module
