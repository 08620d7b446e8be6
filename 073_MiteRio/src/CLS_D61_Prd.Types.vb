' Defines the in-memory shapes for production data: a header (gtypPrdHd) that owns a list of body
' lines (gtypPrdBd), search criteria with from/to pairs, a private numbering record and a private
' lot row. It also has two database helpers that build SQL text and run it through m_Com01.RunSql.
' Delete_R33_LOT clears R33_LOT rows for one data number, and Insert_R32_YUKO_SOUKO_HIN writes
' R32_YUKO_SOUKO_HIN rows derived from D61_PRD_HD and D62_PRD_BD. Both helpers return 0 on success
' and -255 on any failure, with the reason in PO_ErrMsg. Structures are value types, so callers
' must run Initialize before use or the string fields and the header's Bd list stay Nothing.
Option Strict On
Option Explicit On
Imports MiteRio.FKDef
Imports MiteRio.XSDef
Imports MiteRio.LevDef
Imports MiteRio.CLS_R11

Partial Public Class CLS_D61_Prd
  Private Structure typSaiban
    Dim DATA_NO As Integer
    Dim SAIBANHOU As genmSaibanHou
    Dim DEN_NO As Integer
    Dim MIN_NO As Integer
    Dim MAX_NO As Integer
  End Structure
  ''' <summary>
  ''' Search criteria held as Fr/To range pairs plus single filters. A structure has no
  ''' parameterless constructor here, so Initialize is what turns Nothing strings into blanks.
  ''' </summary>
  Public Structure gtypSearch
    Dim DataNo_Fr As Integer
    Dim DataNo_To As Integer
    Dim DenNo_Fr As String
    Dim DenNo_To As String
    Dim JDataNo_Fr As Integer
    Dim JDataNo_To As Integer
    Dim JyuNo_Fr As String
    Dim JyuNo_To As String
    Dim TanCd As String
    Dim DenYmd_Fr As String
    Dim DenYmd_To As String
    Dim Inpman As String
    Dim OrderBy As String

    Dim Trk_Ymd_Fr As String
    Dim Trk_Ymd_To As String
    Public Sub Initialize()
      DataNo_Fr = 0
      DataNo_To = 0
      DenNo_Fr = ""
      DenNo_To = ""
      JDataNo_Fr = 0
      JDataNo_To = 0
      JyuNo_Fr = ""
      JyuNo_To = ""
      TanCd = ""
      DenYmd_Fr = ""
      DenYmd_To = ""
      Inpman = ""
      OrderBy = ""
      Trk_Ymd_Fr = ""
      Trk_Ymd_To = ""
    End Sub
  End Structure
  ''' <summary>
  ''' Skip is 0, so a header or line whose KousinSiji was never set reads as Skip rather than as Add
  ''' or Upd.
  ''' </summary>
  Public Enum enmKouSiji
    Del = -1
    Skip = 0
    Add = 1
    Upd = 2
  End Enum
  ''' <summary>
  ''' One production line. The K_, Z_ and N_ prefixes repeat the same warehouse, dimension, quantity
  ''' and price fields three times. Insert_R32_YUKO_SOUKO_HIN reads only the Z_ columns of
  ''' D62_PRD_BD (Z_SOUKO_CD, Z_SUNPOU_1..4, Z_INSU, Z_JUR).
  ''' </summary>
  Public Structure gtypPrdBd
    Dim DelChk As Boolean
    Dim MEI_SEQ As Integer
    Dim LINE_NO As Integer
    Dim K_SOUKO_CD As String
    Dim Z_SOUKO_CD As String
    Dim N_SOUKO_CD As String
    Dim HIN_CD As String
    Dim K_SUNPOU_1 As Decimal
    Dim K_SUNPOU_2 As Decimal
    Dim K_SUNPOU_3 As Decimal
    Dim K_SUNPOU_4 As Decimal
    Dim Z_SUNPOU_1 As Decimal
    Dim Z_SUNPOU_2 As Decimal
    Dim Z_SUNPOU_3 As Decimal
    Dim Z_SUNPOU_4 As Decimal
    Dim N_SUNPOU_1 As Decimal
    Dim N_SUNPOU_2 As Decimal
    Dim N_SUNPOU_3 As Decimal
    Dim N_SUNPOU_4 As Decimal
    Dim LOT_RENBAN As Integer
    Dim LOT_NO As String
    Dim K_TANI_JUR As Decimal
    Dim Z_TANI_JUR As Decimal
    Dim N_TANI_JUR As Decimal
    Dim HIN_NM1 As String
    Dim KIKAKU As String
    Dim K_KOUSEI_INSU As Decimal
    Dim K_INSU As Decimal
    Dim Z_INSU As Decimal
    Dim N_INSU As Decimal
    Dim K_JUR As Decimal
    Dim Z_JUR As Decimal
    Dim N_JUR As Decimal
    Dim TANI_NM As String
    Dim K_G_TANKA_KBN As String
    Dim Z_G_TANKA_KBN As String
    Dim N_G_TANKA_KBN As String
    Dim K_TANKA As Decimal
    Dim Z_TANKA As Decimal
    Dim N_TANKA As Decimal
    Dim K_KIN As Decimal
    Dim Z_KIN As Decimal
    Dim N_KIN As Decimal

    Dim BIKOU As String
    Dim SIRSK_CD As String
    Dim CHECK_MK As Integer
    Dim HIN_SYU_CD As String
    Dim HDATA_NO As Integer
    Dim HTU_NO As String
    Dim TRK_YMD As String
    Dim MNT_YMD As String
    Dim CHG_YMD As String
    Dim INPMAN As String
    Dim CNTER As Integer

    Dim KousinSiji As enmKouSiji
    Dim K_SOUKO_RM As String
    Dim Z_SOUKO_RM As String
    Dim N_SOUKO_RM As String
    Dim HIN_SYU_RM As String
    Dim HIN_SYU_BNR As genmHinSyuBnr
    Dim SIRSK_RM As String

    Dim Hin_JIGYOU_CD As String 'M52_HIN
    Dim Hin_JUR_HSU_FL As genmJurHsuFl
    Dim Hin_LOT_FL As genmLotFl
    Dim Hin_SUR_HGEN_TNK_NUKI As Decimal
    Dim Hin_JUR_HGEN_TNK_NUKI As Decimal
    Dim Hin_SUR_ZAI_TNK As Decimal
    Dim Hin_JUR_ZAI_TNK As Decimal
    Dim Hin_ZAIKO_YOUHI As genmZaikoYouhi
    Dim Hin_GENKA_HOU As genmGenkaHou
    Dim Hin_SUR_KANRI_KBN As genmSurKanriKbn
    Dim Hin_KNG_HSU_FL As genmKngHsuFl
    Dim Hin_KOUSYU_CD As String 'M55_KOUSYU
    Dim Hin_KEIJOU_CD As String 'M18_KEIJOU
    Dim Kei_JUR_KEI_FL As genmJurKeiFl
    Dim Kou_HIJYU As Decimal
    Dim Hyo_METUKE As Decimal
    Dim Hin_KAZEI_SIRCD As String

    Dim RelayHtuMeiCnt As Integer

    ''' <summary>
    ''' Not every field resets to a zero value. All three G_TANKA_KBN fields become "P", CNTER
    ''' becomes -1, and several enums are set to named members such as genmLotFl.Normal and
    ''' genmKngHsuFl.Down. Code that tests for "unset" must compare against these values.
    ''' </summary>
    Public Sub Initialize()
      DelChk = False
      MEI_SEQ = 0
      LINE_NO = 0
      K_SOUKO_CD = ""
      Z_SOUKO_CD = ""
      N_SOUKO_CD = ""
      HIN_CD = ""
      K_SUNPOU_1 = 0
      K_SUNPOU_2 = 0
      K_SUNPOU_3 = 0
      K_SUNPOU_4 = 0
      Z_SUNPOU_1 = 0
      Z_SUNPOU_2 = 0
      Z_SUNPOU_3 = 0
      Z_SUNPOU_4 = 0
      N_SUNPOU_1 = 0
      N_SUNPOU_2 = 0
      N_SUNPOU_3 = 0
      N_SUNPOU_4 = 0
      LOT_RENBAN = 0
      LOT_NO = ""
      K_TANI_JUR = 0
      Z_TANI_JUR = 0
      N_TANI_JUR = 0
      HIN_NM1 = ""
      KIKAKU = ""
      K_KOUSEI_INSU = 0
      K_INSU = 0
      Z_INSU = 0
      N_INSU = 0
      K_JUR = 0
      Z_JUR = 0
      N_JUR = 0
      TANI_NM = ""
      K_G_TANKA_KBN = "P"
      Z_G_TANKA_KBN = "P"
      N_G_TANKA_KBN = "P"
      K_TANKA = 0
      Z_TANKA = 0
      N_TANKA = 0
      K_KIN = 0
      Z_KIN = 0
      N_KIN = 0
      BIKOU = ""
      SIRSK_CD = ""
      CHECK_MK = 0
      HIN_SYU_CD = ""
      HDATA_NO = 0
      HTU_NO = ""

      TRK_YMD = ""
      MNT_YMD = ""
      CHG_YMD = ""
      INPMAN = ""
      CNTER = -1
      Hin_KAZEI_SIRCD = ""

      KousinSiji = enmKouSiji.Skip
      K_SOUKO_RM = ""
      Z_SOUKO_RM = ""
      N_SOUKO_RM = ""
      Hin_LOT_FL = genmLotFl.Normal
      HIN_SYU_RM = ""
      ' Casting 0 sets the underlying value directly, whether or not genmHinSyuBnr names a member
      ' with that value.
      HIN_SYU_BNR = CType(0, genmHinSyuBnr)
      SIRSK_RM = ""
      Hin_JIGYOU_CD = ""
      Hin_SUR_HGEN_TNK_NUKI = 0 : Hin_JUR_HGEN_TNK_NUKI = 0
      Hin_SUR_ZAI_TNK = 0 : Hin_JUR_ZAI_TNK = 0
      Hin_ZAIKO_YOUHI = genmZaikoYouhi.NotNeed
      Hin_GENKA_HOU = genmGenkaHou.StandardCost
      Hin_SUR_KANRI_KBN = genmSurKanriKbn.KanriSur
      Hin_KNG_HSU_FL = genmKngHsuFl.Down
      Hin_KOUSYU_CD = ""
      Hin_KEIJOU_CD = ""
      Kei_JUR_KEI_FL = genmJurKeiFl.NotNeed
      Kou_HIJYU = 0
      Hyo_METUKE = 0
      RelayHtuMeiCnt = 0
    End Sub
    ''' <summary>
    ''' MemberwiseClone boxes a field-by-field copy of this line. Every field is a value type, a
    ''' string or an enum, so the returned line shares nothing mutable with the source.
    ''' </summary>
    Public Function Clone() As gtypPrdBd
      Dim w As Object = Me.MemberwiseClone()
      If w Is Nothing Then Return Nothing
      Return CType(w, gtypPrdBd)
    End Function
  End Structure
  ''' <summary>
  ''' Production header. Bd is its only reference-type field, so assigning one header to another
  ''' copies the structure but leaves both pointing at the same line list.
  ''' </summary>
  Public Structure gtypPrdHd
    Dim KAISYA_CD As String
    Dim DATA_NO As Integer
    Dim SETL_YMD As String
    Dim MON_SIMYMD As String
    Dim DEN_YMD As String
    Dim DEN_NO As Integer
    Dim JDATA_NO As Integer
    Dim JYU_NO As String
    Dim JMEI_SEQ As Integer
    Dim TAN_CD As String
    Dim BUKA_CD As String
    Dim JIGYOU_CD As String
    Dim KANSEIHIN_CD As String
    Dim SUNPOU_1 As Decimal
    Dim SUNPOU_2 As Decimal
    Dim SUNPOU_3 As Decimal
    Dim SUNPOU_4 As Decimal
    Dim LOT_RENBAN As Integer
    Dim LOT_NO As String
    Dim SOUKO_CD As String
    Dim TANI_JUR As Decimal
    Dim INSU As Decimal
    Dim JUR As Decimal
    Dim SUR_TANKA As Decimal
    Dim JUR_TANKA As Decimal
    Dim KIN As Decimal
    Dim PRD_STATE As genmPrdState
    Dim YOTEI_YMD As String
    Dim START_YMD As String
    Dim END_YMD As String
    Dim MEMO As String
    Dim CHECK_FL As Integer
    Dim DEN_FL As Integer
    Dim LINE_CNT As Integer
    Dim MNT_PG_ID As String
    Dim MNT_PC_NM As String
    Dim TRK_YMD As String
    Dim MNT_YMD As String
    Dim CHG_YMD As String
    Dim INPMAN As String
    Dim CNTER As Integer

    ''' <summary>
    ''' Line list owned by the header. Initialize creates it, and Clone replaces it, so edits
    ''' through one copy stop showing up in another.
    ''' </summary>
    Dim Bd As List(Of gtypPrdBd)

    Dim KousinSiji As enmKouSiji
    Dim Kanseihin_LOT_FL As genmLotFl
    Dim CNTER_Jyu As Integer
    Dim KANSEIHIN_NM1 As String
    Dim KANSEIHIN_NM2 As String
    Dim TAN_RM As String
    Dim JIGYOU_RM As String
    Dim INPMAN_RM As String
    Dim Max_MEI_SEQ As Integer
    Dim SOUKO_RM As String
    Dim KanseihinLotCnt As Integer
    ''' <summary>
    ''' As with the line structure, CNTER and CNTER_Jyu start at -1 and PRD_STATE starts at
    ''' genmPrdState.Mi rather than at zero values.
    ''' </summary>
    Public Sub Initialize()
      KAISYA_CD = ""
      DATA_NO = 0
      SETL_YMD = ""
      MON_SIMYMD = ""
      DEN_YMD = ""
      DEN_NO = 0
      JDATA_NO = 0
      JYU_NO = ""
      JMEI_SEQ = 0
      TAN_CD = ""
      BUKA_CD = ""
      JIGYOU_CD = ""
      KANSEIHIN_CD = ""
      SUNPOU_1 = 0
      SUNPOU_2 = 0
      SUNPOU_3 = 0
      SUNPOU_4 = 0
      LOT_RENBAN = 0
      LOT_NO = ""
      SOUKO_CD = ""
      TANI_JUR = 0
      INSU = 0
      JUR = 0
      SUR_TANKA = 0
      JUR_TANKA = 0
      KIN = 0
      PRD_STATE = genmPrdState.Mi
      YOTEI_YMD = ""
      START_YMD = ""
      END_YMD = ""
      MEMO = ""
      CHECK_FL = 0
      DEN_FL = 0
      LINE_CNT = 0
      MNT_PG_ID = ""
      MNT_PC_NM = ""
      TRK_YMD = ""
      MNT_YMD = ""
      CHG_YMD = ""
      INPMAN = ""
      CNTER = -1

      ' A fresh list here detaches this header from any list it shared with an earlier copy.
      Bd = New List(Of gtypPrdBd)
      Bd.Clear()
      KousinSiji = enmKouSiji.Skip
      CNTER_Jyu = -1
      Kanseihin_LOT_FL = genmLotFl.Normal
      KANSEIHIN_NM1 = ""
      KANSEIHIN_NM2 = ""
      TAN_RM = ""
      JIGYOU_RM = ""
      INPMAN_RM = ""
      Max_MEI_SEQ = 0
      SOUKO_RM = ""
      KanseihinLotCnt = 0
    End Sub
    ''' <summary>
    ''' Deep copy. MemberwiseClone copies every field, including the Bd reference. Two new lists of
    ''' cloned lines are then built: one goes to the returned copy and one to this instance itself,
    ''' since Me is the caller's variable for a structure method. Example: with 3 lines, each side
    ''' ends up with its own 3 line copies, and any other header still holding the old list no
    ''' longer shares it with either. Bd.Count is read unguarded, so Initialize must have run first.
    ''' </summary>
    Public Function Clone() As gtypPrdHd
      Dim w As Object = Me.MemberwiseClone()
      Dim G As gtypPrdHd = CType(w, gtypPrdHd)
      Dim Bd_ As New List(Of gtypPrdBd)
      Dim Bd2_ As New List(Of gtypPrdBd)
      For ii As Integer = 0 To Bd.Count - 1
        Bd_.Add(Bd(ii).Clone)
        Bd2_.Add(Bd(ii).Clone)
      Next
      Bd = Bd_
      G.Bd = Bd2_
      Return G

    End Function
  End Structure
  ''' <summary>
  ''' Private lot row. Unlike the other dimension groups in this file, it carries SUNPOU_1, SUNPOU_2
  ''' and SUNPOU_4 but no SUNPOU_3.
  ''' </summary>
  Private Structure typR33_LOT
    Dim KAISYA_CD As String
    Dim LOT_RENBAN As Integer
    Dim ORG_LOT_RENBAN As String
    Dim DEN_BNR_CD As String
    Dim DATA_NO As Integer
    Dim MEI_SEQ As Integer
    Dim LOT_NO As String
    Dim LOT_IN_YMD As String
    Dim G_TANKA_KBN As String
    Dim KIKAKU As String
    Dim BIKOU As String
    Dim MILL_NO As String
    Dim SUR_GENTANKA As Decimal
    Dim JUR_GENTANKA As Decimal
    Dim SUNPOU_1 As Decimal
    Dim SUNPOU_2 As Decimal
    Dim SUNPOU_4 As Decimal
    Dim INSU As Decimal
    Dim JUR As Decimal
    Dim INPMAN As String
    Public Sub Initialize()
      KAISYA_CD = ""
      LOT_RENBAN = 0
      ORG_LOT_RENBAN = ""
      DEN_BNR_CD = ""
      DATA_NO = 0
      MEI_SEQ = 0
      LOT_NO = ""
      LOT_IN_YMD = ""
      G_TANKA_KBN = ""
      KIKAKU = ""
      BIKOU = ""
      MILL_NO = ""
      SUR_GENTANKA = 0
      JUR_GENTANKA = 0
      SUNPOU_1 = 0
      SUNPOU_2 = 0
      SUNPOU_4 = 0
      INSU = 0
      JUR = 0
      INPMAN = ""

    End Sub

  End Structure
  ''' <summary>
  ''' Deletes every R33_LOT row with DEN_BNR_CD 'A' for the given company and data number in one
  ''' statement. Failures are reported through the return value and PO_ErrMsg, never by throwing.
  ''' </summary>
  Private Function Delete_R33_LOT(PI_KaisyaCd As String, _
                                        PI_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer

    ' Starting at -255 means any Exit Try or caught exception returns failure; only the line just
    ' before Catch sets success.
    Dim rtn As Integer = -255
    Dim iRst As Com01Def.Com01Err
    Dim sbSql As New System.Text.StringBuilder

    Try
      PO_ErrMsg = ""

      sbSql.Length = 0
      sbSql.AppendLine("DELETE FROM R33_LOT ")
      sbSql.AppendLine("WHERE ")
      sbSql.AppendLine("DEN_BNR_CD = 'A' AND ")
      ' PI_DataNo is an Integer, so it is concatenated bare. The company code is quoted, with each
      ' apostrophe doubled so it stays inside the literal; for example, O'K becomes 'O''K'.
      sbSql.AppendLine("DATA_NO = " & PI_DataNo & " AND ")
      sbSql.AppendLine("KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

      iRst = m_Com01.RunSql(sbSql.ToString, 0)

      If iRst <> Com01Def.Com01Err.OK Then

        ' A lock conflict gets a "busy on this or another terminal" message. Every other error
        ' code gets a generic delete-failure message. Both append the data number.
        Select Case iRst
          Case Com01Def.Com01Err.LockErr
            PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
            PO_ErrMsg &= vbNewLine & "(Lot管理ﾃｰﾌﾞﾙ　仕入データNo[" & PI_DataNo & "])"
          Case Else
            PO_ErrMsg = "倉(Lot管理ﾃｰﾌﾞﾙの削除に失敗しました。"
            PO_ErrMsg &= vbNewLine & "((Lot管理ﾃｰﾌﾞﾙ　仕入データNo[" & PI_DataNo & "])"
        End Select
        ' Leaving here skips rtn = 0, so the caller receives -255 together with the message.
        Exit Try
      End If

      rtn = 0

    Catch ex As Exception
      ' Frame 0 of a new StackTrace is this method. The message therefore ends with this class and
      ' method name after the exception text. The exception is swallowed, and the caller sees only
      ' -255 and the message.
      Dim st As New StackTrace()
      Dim sf As StackFrame = st.GetFrame(0)
      PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
          & sf.GetMethod().ReflectedType.ToString & vbNewLine _
          & sf.GetMethod().Name
    End Try
    Return rtn

  End Function
  ''' <summary>
  ''' Runs two INSERT ... SELECT statements in order. The first inserts one row per qualifying
  ''' D62_PRD_BD line with DENKU_CD 'A11'. The second inserts one row for the header's KANSEIHIN_CD
  ''' with DENKU_CD 'A13'. Both use DEN_BNR_CD 'A' and YUKO_FL 1.
  ''' </summary>
  Private Function Insert_R32_YUKO_SOUKO_HIN(PI_KaisyaCd As String, _
                                        PI_DataNo As Integer,
                                        PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

    Dim rtn As Integer = -255
    Dim iRst As Com01Def.Com01Err
    Dim sbSql As New System.Text.StringBuilder

    Try
      PO_ErrMsg = ""

      ' ii = 0 builds the line statement and ii = 1 the header statement. If the first fails, Exit
      ' Try leaves the loop and the second is never run.
      For ii = 0 To 1
        ' Resetting the length is required because the same builder is reused on both passes;
        ' without it the second statement would be appended to the first.
        sbSql.Length = 0
        sbSql.AppendLine("INSERT INTO R32_YUKO_SOUKO_HIN (")
        sbSql.AppendLine("KAISYA_CD, ")
        sbSql.AppendLine("DEN_BNR_CD, ")
        sbSql.AppendLine("DATA_NO, ")
        sbSql.AppendLine("DENKU_CD, ")
        sbSql.AppendLine("MEI_SEQ, ")
        sbSql.AppendLine("SOUKO_CD, ")
        sbSql.AppendLine("HIN_CD, ")
        sbSql.AppendLine("SUNPOU_1, ")
        sbSql.AppendLine("SUNPOU_2, ")
        sbSql.AppendLine("SUNPOU_3, ")
        sbSql.AppendLine("SUNPOU_4, ")
        sbSql.AppendLine("HTU_NOUKI_YMD, ")
        sbSql.AppendLine("SUR, ")
        sbSql.AppendLine("JUR, ")
        sbSql.AppendLine("YUKO_FL, ")
        sbSql.AppendLine("TRK_YMD, ")
        sbSql.AppendLine("MNT_YMD, ")
        sbSql.AppendLine("INPMAN ")
        sbSql.AppendLine(") ")
        ' Line pass: joins header, lines and M52_HIN. It keeps only headers with PRD_STATE '0',
        ' lines with a non-blank Z warehouse and item code, and items whose ZAIKO_YOUHI is 1.
        If ii = 0 Then
          sbSql.AppendLine("SELECT ")
          sbSql.AppendLine("D61.KAISYA_CD, ")
          sbSql.AppendLine("'A', ")
          sbSql.AppendLine("D61.DATA_NO, ")
          sbSql.AppendLine("'A11', ")
          sbSql.AppendLine("D62.MEI_SEQ, ")
          sbSql.AppendLine("D62.Z_SOUKO_CD, ")
          sbSql.AppendLine("D62.HIN_CD, ")
          sbSql.AppendLine("D62.Z_SUNPOU_1, ")
          sbSql.AppendLine("D62.Z_SUNPOU_2, ")
          sbSql.AppendLine("D62.Z_SUNPOU_3, ")
          sbSql.AppendLine("D62.Z_SUNPOU_4, ")
          sbSql.AppendLine("'' AS HTU_NOUKI_YMD , ")
          ' Line quantities are stored negated; for example, Z_INSU 5 and Z_JUR 12.5 become -5 and
          ' -12.5. The header pass keeps INSU and JUR positive.
          sbSql.AppendLine("D62.Z_INSU *-1, ")
          sbSql.AppendLine("D62.Z_JUR *-1, ")
          sbSql.AppendLine("1 ,")

          ' TRK_YMD and MNT_YMD both take PI_MntYmd. INPMAN comes from FK01.gstrInpMan, escaped
          ' the same way as the company code.
          sbSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, ")
          sbSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, ")
          sbSql.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "' AS INPMAN ")
          sbSql.AppendLine("FROM ")
          sbSql.AppendLine(" D61_PRD_HD AS D61 ")
          sbSql.AppendLine(" INNER JOIN D62_PRD_BD AS D62 ON ")
          sbSql.AppendLine("  (D61.KAISYA_CD = D62.KAISYA_CD AND ")
          sbSql.AppendLine("   D61.DATA_NO = D62.DATA_NO) ")
          sbSql.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
          sbSql.AppendLine("  (D62.KAISYA_CD = M52.KAISYA_CD AND ")
          sbSql.AppendLine("   D62.HIN_CD = M52.HIN_CD) ")
          sbSql.AppendLine("WHERE ")
          sbSql.AppendLine(" D61.DATA_NO = " & PI_DataNo & " AND ")
          sbSql.AppendLine(" RTRIM(D62.Z_SOUKO_CD) <> '' AND ")
          sbSql.AppendLine(" D61.PRD_STATE = '0' AND ")
          sbSql.AppendLine(" RTRIM(D62.HIN_CD) <> '' AND ")
          sbSql.AppendLine(" M52.ZAIKO_YOUHI = 1 AND ")
          sbSql.AppendLine(" D61.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")
        Else
          sbSql.AppendLine("SELECT ")
          sbSql.AppendLine("D61.KAISYA_CD, ")
          sbSql.AppendLine("'A', ")
          sbSql.AppendLine("D61.DATA_NO, ")
          sbSql.AppendLine("'A13', ")
          sbSql.AppendLine("0 AS MEI_SEQ, ")
          sbSql.AppendLine("D61.SOUKO_CD, ")
          sbSql.AppendLine("D61.KANSEIHIN_CD, ")
          sbSql.AppendLine("D61.SUNPOU_1, ")
          sbSql.AppendLine("D61.SUNPOU_2, ")
          sbSql.AppendLine("D61.SUNPOU_3, ")
          sbSql.AppendLine("D61.SUNPOU_4, ")
          sbSql.AppendLine("D61.YOTEI_YMD AS HTU_NOUKI_YMD , ")
          sbSql.AppendLine("D61.INSU, ")
          sbSql.AppendLine("D61.JUR, ")
          sbSql.AppendLine("1 ,")
          sbSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, ")
          sbSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, ")
          sbSql.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "' AS INPMAN ")
          sbSql.AppendLine("FROM ")
          sbSql.AppendLine(" D61_PRD_HD AS D61 ")
          sbSql.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
          sbSql.AppendLine("  (D61.KAISYA_CD = M52.KAISYA_CD AND ")
          sbSql.AppendLine("   D61.KANSEIHIN_CD = M52.HIN_CD) ")
          sbSql.AppendLine("WHERE ")
          sbSql.AppendLine(" D61.DATA_NO = " & PI_DataNo & " AND ")
          sbSql.AppendLine(" RTRIM(D61.SOUKO_CD) <> '' AND ")
          sbSql.AppendLine(" D61.PRD_STATE <> '2' AND ")
          sbSql.AppendLine(" RTRIM(D61.YOTEI_YMD) <> '' AND ")
          sbSql.AppendLine(" M52.ZAIKO_YOUHI = 1 AND ")
          sbSql.AppendLine(" D61.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")
        End If
        iRst = m_Com01.RunSql(sbSql.ToString, 0)

        If iRst <> Com01Def.Com01Err.OK Then

          ' Each message names the table and data number. PrKeyErr means a row with the same key
          ' already exists, LockErr means the rows are in use, and anything else gets a generic
          ' insert-failure message.
          Select Case iRst
            Case Com01Def.Com01Err.PrKeyErr
              PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf _
              & "(有効在庫テーブル　生産データNo[" & PI_DataNo & "])"
            Case Com01Def.Com01Err.LockErr
              PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf _
              & "(有効在庫テーブル　生産データNo[" & PI_DataNo & "])"
            Case Else
              PO_ErrMsg = "有効在庫テーブルの追加に失敗しました。" & vbCrLf _
              & "(有効在庫テーブル　生産データNo[" & PI_DataNo & "])"
          End Select
          Exit Try
        End If

      Next
      ' Reached only after both passes return OK.
      rtn = 0

    Catch ex As Exception
      Dim st As New StackTrace()
      Dim sf As StackFrame = st.GetFrame(0)
      PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
          & sf.GetMethod().ReflectedType.ToString & vbNewLine _
          & sf.GetMethod().Name
    End Try
    Return rtn
  End Function

End Class
