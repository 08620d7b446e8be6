' Accumulates per-group sums from detail DataRows and writes them back as a total row. It also
' defines a number-and-name pair used when listing saved conditions. GoukeiStruct is sized by
' Initialize from m_joken.OutputItem, fed by SetValueFromDataRow once per detail row, and emitted
' by SetDataRow. Its OutputItem list runs index for index with m_joken.OutputItem, so Initialize
' must come first. Rate and unit-price columns are never summed; they are recomputed at output
' from the hidden Genka, Kin, Sur and Jur sums.
Option Explicit On
Option Strict Off

Imports FarPoint.CalcEngine


Partial Module MDL_LU42_001

#Region "出力用構造体、列挙体定義"

    ''' <summary>
    ''' Filled by ReadJokenNm_FromDB: No is parsed from the five-digit key prefix and Nm is the
    ''' trimmed stored condition name.
    ''' </summary>
    Public Structure TyohyoSyurui
        Public No As Integer
        Public Nm As String
        Public Sub Initialize()
            No = 0
            Nm = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Holds key codes and names for up to three levels plus running sums. Because it is a
    ''' Structure, a copy made by assignment accumulates separately from the original.
    ''' </summary>
    Structure GoukeiStruct
        Dim SyukeiCd1 As String
        Dim SyukeiNm1 As String
        Dim SyukeiCd2 As String
        Dim SyukeiNm2 As String
        Dim SyukeiCd3 As String
        Dim SyukeiNm3 As String

        ''' <summary>
        ''' One sum per m_joken.OutputItem entry, at the same index.
        ''' </summary>
        Dim OutputItem As List(Of Decimal)

        ''' <summary>
        ''' Sums of the GENKA, TARGET_KIN, INSU and JUR columns. They are used only to recompute the
        ''' rate and average columns in SetDataRow.
        ''' </summary>
        Dim Genka As Decimal
        Dim Kin As Decimal
        Dim Sur As Decimal
        Dim Jur As Decimal

        ''' <summary>初期化</summary>
        Sub Initialize(Optional ByVal PI_KeyCd1 As String = "", _
                       Optional ByVal PI_KeyNm1 As String = "", _
                       Optional ByVal PI_KeyCd2 As String = "", _
                       Optional ByVal PI_KeyNm2 As String = "", _
                       Optional ByVal PI_KeyCd3 As String = "", _
                       Optional ByVal PI_KeyNm3 As String = "")

            SyukeiCd1 = PI_KeyCd1
            SyukeiNm1 = PI_KeyNm1
            SyukeiCd2 = PI_KeyCd2
            SyukeiNm2 = PI_KeyNm2
            SyukeiCd3 = PI_KeyCd3
            SyukeiNm3 = PI_KeyNm3

            ' A new zero-filled list on each call discards earlier sums. Its length is fixed here,
            ' so m_joken.OutputItem must not change count before the other two methods index both
            ' lists with the same i.
            OutputItem = New List(Of Decimal)
            For i As Integer = 0 To m_joken.OutputItem.Count - 1
                OutputItem.Add(0)
            Next

            Genka = 0
            Kin = 0
            Sur = 0
            Jur = 0
        End Sub

        ''' <summary>DataRowから集計データをセットする</summary>
        Sub SetValueFromDataRow(ByRef PI_DataRow As DataRow)
            ' Computed columns are skipped because SetDataRow overwrites them from the hidden
            ' sums.
            For i As Integer = 0 To m_joken.OutputItem.Count - 1
                If m_joken.OutputItem(i) <> m_joken.ArariRituNm And _
                    m_joken.OutputItem(i) <> m_joken.AvgTnkNmSur And _
                    m_joken.OutputItem(i) <> m_joken.AvgTnkNmJur Then
                    ' CDec on a DBNull or non-numeric value throws here, and nothing in this loop
                    ' catches it.
                    OutputItem(i) += CDec(PI_DataRow(m_joken.OutputItem(i)))
                End If
            Next

            ' Each hidden column gets its own Try because the query selects TARGET_KIN, GENKA,
            ' INSU or JUR only when a rate or average item is chosen. A missing column throws, and
            ' that sum stays unchanged.
            Try
                Genka += CDec(PI_DataRow("GENKA"))
            Catch ex As Exception
            End Try
            Try
                Kin += CDec(PI_DataRow("TARGET_KIN"))
            Catch ex As Exception
            End Try
            Try
                Sur += CDec(PI_DataRow("INSU"))
            Catch ex As Exception
            End Try
            Try
                Jur += CDec(PI_DataRow("JUR"))
            Catch ex As Exception
            End Try
        End Sub


        ''' <summary>
        ''' PI_KeyNo picks the marking. A value of 0 moves the level-1 name into the code column,
        ''' and 1 to 3 append ' 計' to that level's code or name. KEI_FL = 1 flags the row as a total
        ''' row.
        ''' </summary>
        Sub SetDataRow(ByVal PI_KeyNo As Integer, ByRef PO_DataRow As DataRow)

            '最終更新キー項目のキーコード印字がデフォ値だと、
            '計の行でも印字されず画面でわかりにくいため、残しておく。
            PO_DataRow("KEI_FL") = 1
            PO_DataRow("SYUKEI_CD1") = SyukeiCd1
            PO_DataRow("SYUKEI_NM1") = SyukeiNm1
            PO_DataRow("SYUKEI_CD2") = SyukeiCd2
            PO_DataRow("SYUKEI_NM2") = SyukeiNm2
            PO_DataRow("SYUKEI_CD3") = SyukeiCd3
            PO_DataRow("SYUKEI_NM3") = SyukeiNm3
            PO_DataRow("SYUKEI_CD4") = ""
            PO_DataRow("SYUKEI_NM4") = ""

            '↓この判定消さないで下さい（空欄のコード部分に計を表示する仕様）
            Select Case PI_KeyNo
                ' Case n checks m_joken.SyukeiNmStr(n-1). If it is empty, the marker goes in the
                ' code column; otherwise it goes in the name column. Example: PI_KeyNo 2,
                ' SyukeiCd2 'A01' and SyukeiNmStr(1) '' give SYUKEI_CD2 'A01 計'.
                Case 0
                    If m_joken.SyukeiNmStr(0) = "" Then PO_DataRow("SYUKEI_CD1") = SyukeiNm1
                Case 1
                    If m_joken.SyukeiNmStr(0) = "" Then
                        PO_DataRow("SYUKEI_CD1") = (SyukeiCd1 & " 計")
                    Else
                        PO_DataRow("SYUKEI_NM1") = (SyukeiNm1 & " 計")
                    End If
                Case 2
                    If m_joken.SyukeiNmStr(1) = "" Then
                        PO_DataRow("SYUKEI_CD2") = (SyukeiCd2 & " 計")
                    Else
                        PO_DataRow("SYUKEI_NM2") = (SyukeiNm2 & " 計")
                    End If
                Case 3
                    If m_joken.SyukeiNmStr(2) = "" Then
                        PO_DataRow("SYUKEI_CD3") = (SyukeiCd3 & " 計")
                    Else
                        PO_DataRow("SYUKEI_NM3") = (SyukeiNm3 & " 計")
                    End If
            End Select
            '↑この判定消さないで下さい（空欄のコード部分に計を表示する仕様）

            For i As Integer = 0 To m_joken.OutputItem.Count - 1
                ' Computed columns receive 0 here and are overwritten below when their names are
                ' set.
                PO_DataRow(m_joken.OutputItem(i)) = OutputItem(i)
            Next

            '数式の計算
            If m_joken.ArariRituNm <> "" Then
                ' This is the rate of the summed values, not an average of per-row rates. Kin 1000
                ' and Genka 750 give (1000 - 750) / 1000 = 0.25.
                PO_DataRow(m_joken.ArariRituNm) = MDL_LU42_001.CalcArariRitu(Kin, Genka)
            End If

            If m_joken.AvgTnkNmSur <> "" Then
                ' Argument order is quantity, then amount. Kin 1200 over Sur 8 gives 150, and zero
                ' Sur gives 0.
                PO_DataRow(m_joken.AvgTnkNmSur) = MDL_LU42_001.CalcAvgTnkSur(Sur, Kin)
            End If
            If m_joken.AvgTnkNmJur <> "" Then
                PO_DataRow(m_joken.AvgTnkNmJur) = MDL_LU42_001.CalcAvgTnkJur(Jur, Kin)
            End If
        End Sub

    End Structure

#End Region

End Module
