' Saves one named set of user search and print conditions as rows in the C15_UNYO settings table,
' one row per setting, under the current company and program ID 'LZ61'. SaveUserJoken first
' resolves a condition number from the condition name, asking FK12_Joken for a new number when the
' lookup returns 15. It then locks the matching settings rows and flattens the Joken object into
' three parallel lists of row key, display label and text value. Finally it writes each entry with
' an UPDATE, falling back to an INSERT when the update does not touch exactly one row. It returns
' 0 on full success and -255 otherwise, with the reason in PO_ErrMsg.
Partial Module CellDefinitions

    ''' <summary>
    ''' 運用設定マスタを更新(INSERTとUPDATE)する
    ''' </summary>
    ''' <param name="PI_JOKENNM">条件名</param>
    ''' <param name="PI_Joken">入力パラメタ Class格納</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーの場合、エラーメッセージ
    ''' 　</param>
    ''' <returns>RETURN値</returns>
    ''' <remarks>0=OK
    ''' 　　　　　＜0 DBエラー
    ''' </remarks>
    Public Function SaveUserJoken(ByRef PI_JokenNm As String,
                                           ByRef PI_Joken As Joken,
                                           ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "SaveUserJoken"

        ' The failure code is the default, and only the last statement of the Try block replaces
        ' it with 0. Every Exit Try and every caught exception therefore returns -255.
        Dim intRtn As Integer = -255
        Dim intRecCount As Integer
        ' Holds the status returned by each gcnnMain call. A value below zero, or anything other
        ' than Com01Err.Ok, is treated as a database failure.
        Dim objError As Com01Def.Com01Err
        Dim sb As New System.Text.StringBuilder()
        Dim ds As DataSet = Nothing
        ' These three lists must stay in step: each setting adds one entry to columns_KEY,
        ' columns_NM and columns_VAL, in that order. The write loop pairs them by index, so a
        ' setting added to one list but not the others would mislabel every later row.
        Dim columns_KEY As New List(Of String)
        Dim columns_NM As New List(Of String)
        Dim columns_VAL As New List(Of String)
        ' Filled by GetJokenNo or GetNewJokenNo and used only to build the row-key prefix.
        Dim intJokenNo As Integer = 0

        Try

            '------------------------------------------------------------
            '   運用設定マスタの作成
            '------------------------------------------------------------
            Dim intRet As Integer
            ' Looks up the number already stored for this condition name. A negative result aborts
            ' with the message the lookup wrote into PO_ErrMsg.
            intRet = FK12_Joken.GetJokenNo(PI_JokenNm, intJokenNo, PO_ErrMsg)
            If intRet < 0 Then
                Exit Try
            ElseIf intRet = 15 Then
                ' Reached only when the lookup returned 15. The number comes from GetNewJokenNo
                ' instead, and a negative result from it also aborts.
                intRet = FK12_Joken.GetNewJokenNo(intJokenNo, PO_ErrMsg)
                If intRet < 0 Then
                    Exit Try
                End If
            End If

            Dim strVal As String
            ' Prefix shared by every row key of this condition. For example, condition number 3
            ' gives "Joken3_", so the sort keys become "Joken3_Key1", "Joken3_Key2" and so on.
            Dim strKey As String = "Joken" & intJokenNo & "_"

            ' WITH (UPDLOCK) is a SQL Server hint that takes update locks on the matching rows
            ' while they are read. This keeps other writers off this company's 'LZ61' settings
            ' during the save, for as long as the connection's transaction holds the locks.
            sb.AppendLine("SELECT * FROM C15_UNYO WITH (UPDLOCK) WHERE ")
            sb.AppendLine(" TAN_CD = '' AND ")
            sb.AppendLine(" PG_ID = 'LZ61' AND ")
            ' The company code is embedded in the SQL text, so any single quote in it is doubled
            ' to keep it inside the literal.
            sb.AppendLine(" KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

            ds = New DataSet
            ' The filled DataSet is never read. The query runs only for its locking effect, and a
            ' negative status stops the save before any row is written.
            objError = gcnnMain.ExecuteAdapter(sb.ToString(), ds, "")
            If objError < 0 Then
                PO_ErrMsg = "運用設定マスタのロックに失敗しました。"
                Exit Try        'DBエラー
            End If
            ' The DataSet is released straight away because only the lock was needed.
            ds.Dispose()
            ds = Nothing

            strVal = PI_Joken.JokenNm
            ' The condition's display name is stored as its own row, so it can be read back with
            ' the other settings.
            columns_KEY.Add(strKey & "JokenNm")
            columns_NM.Add("条件名")
            columns_VAL.Add(strVal)
            ' The loop starts at index 1, so Key(0) is never saved. A Key array of length 4
            ' produces the rows Key1, Key2 and Key3 only.
            For i As Integer = 1 To PI_Joken.Key.Length - 1
                columns_KEY.Add(strKey & "Key" & i)
                columns_NM.Add("並べ替え順" & i)  'キー=[Joken{0}_Key{1}]  キー内容=[キー内容.大分類/.中分類/.小分類/]
                columns_VAL.Add(PI_Joken.Key(i))
            Next

            ' Unlike the sort keys, the subtotal flags start at index 0. An array of length 3
            ' produces GokeiOn0, GokeiOn1 and GokeiOn2, each stored as "1" or "0".
            For i As Integer = 0 To PI_Joken.GokeiOn.Length - 1
                columns_KEY.Add(strKey & "GokeiOn" & i)
                columns_NM.Add("合計行表示" & i)
                If PI_Joken.GokeiOn(i) Then
                    columns_VAL.Add("1")
                Else
                    columns_VAL.Add("0")
                End If
            Next

            'キー=[Joken{0}_SyukeiGokei]  キー内容=[集計タイプ.1:集計・合計順/0:合計順・集計]
            columns_KEY.Add(strKey & "SyukeiGokei")
            columns_NM.Add("集計タイプ")
            ' Boolean settings are stored as the text "1" for True and "0" for False. The same
            ' mapping is used for the production-state and page-break flags below.
            If PI_Joken.SyukeiGokei Then
                columns_VAL.Add("1")
            Else
                columns_VAL.Add("0")
            End If

            'キー=[Joken{0}_GokeiType]　キー内容=[合計表タイプ.1:縦/0:横]
            columns_KEY.Add(strKey & "GokeiType")
            columns_NM.Add("合計表タイプ")
            ' GokeiType is added as it stands, with no True/False mapping like the other flags.
            columns_VAL.Add(PI_Joken.GokeiType)

            columns_KEY.Add(strKey & "LineCount")
            columns_NM.Add("出力形式")
            ' Numeric settings are turned into text with ToString, because every value goes into
            ' the same text column.
            columns_VAL.Add(PI_Joken.LineCount.ToString)

            columns_KEY.Add(strKey & "Hyoji_1")
            columns_NM.Add("表示項目１行目")
            Dim Hyoji_1 As String = ""
            ' Each item's ID is followed by a comma, so the stored text always ends in a comma.
            ' IDs 5 and 12 give "5,12,", and an empty list gives an empty string.
            For i As Integer = 0 To PI_Joken.Hyoji_1.Count - 1
                Hyoji_1 = Hyoji_1 + PI_Joken.Hyoji_1(i).ID & ","
            Next
            columns_VAL.Add(Hyoji_1)

            columns_KEY.Add(strKey & "Hyoji_2")
            columns_NM.Add("表示項目２行目")
            Dim Hyoji_2 As String = ""
            ' Same comma-terminated ID list as the first display row, built for the second.
            For i As Integer = 0 To PI_Joken.Hyoji_2.Count - 1
                Hyoji_2 = Hyoji_2 + PI_Joken.Hyoji_2(i).ID & ","
            Next
            columns_VAL.Add(Hyoji_2)

            columns_KEY.Add(strKey & "Hyoji_3")
            columns_NM.Add("表示項目３行目")
            Dim Hyoji_3 As String = ""
            ' Same comma-terminated ID list, built for the third display row.
            For i As Integer = 0 To PI_Joken.Hyoji_3.Count - 1
                Hyoji_3 = Hyoji_3 + PI_Joken.Hyoji_3(i).ID & ","
            Next
            columns_VAL.Add(Hyoji_3)

            columns_KEY.Add(strKey & "Hyoji_4")
            columns_NM.Add("表示項目４行目")
            Dim Hyoji_4 As String = ""
            ' Same comma-terminated ID list, built for the fourth display row.
            For i As Integer = 0 To PI_Joken.Hyoji_4.Count - 1
                Hyoji_4 = Hyoji_4 + PI_Joken.Hyoji_4(i).ID & ","
            Next
            columns_VAL.Add(Hyoji_4)

            'キー=[Joken{0}_PrdStateMi]  キー内容=[生産状況_未着手.1:true/0:false]
            columns_KEY.Add(strKey & "PrdStateMi")
            columns_NM.Add("生産状況_未着手")
            ' The three production-state flags are saved as separate rows, so any combination of
            ' them can be stored.
            If PI_Joken.PrdState_Mi Then
                columns_VAL.Add("1")
            Else
                columns_VAL.Add("0")
            End If

            'キー=[Joken{0}_PrdStateStart]  キー内容=[生産状況_生産中.1:true/0:false]
            columns_KEY.Add(strKey & "PrdStateStart")
            columns_NM.Add("生産状況_生産中")
            If PI_Joken.PrdState_Start Then
                columns_VAL.Add("1")
            Else
                columns_VAL.Add("0")
            End If

            'キー=[Joken{0}_PrdStateEnd]  キー内容=[生産状況_完了.1:true/0:false]
            columns_KEY.Add(strKey & "PrdStateEnd")
            columns_NM.Add("生産状況_完了")
            If PI_Joken.PrdState_Finish Then
                columns_VAL.Add("1")
            Else
                columns_VAL.Add("0")
            End If

            'キー=[Joken{0}_KanseihinCd]  キー内容=[完成品商品コード.]
            columns_KEY.Add(strKey & "KanseihinCd")
            columns_NM.Add("完成品")
            ' Code and text filters from here on are stored exactly as the Joken object holds
            ' them. Quote escaping happens later, when the SQL is built.
            columns_VAL.Add(PI_Joken.KanseihinCd)

            'キー=[Joken{0}_DenNoFr]  キー内容=[伝票№From.]
            columns_KEY.Add(strKey & "DenNoFr")
            columns_NM.Add("伝票NoFrom")
            columns_VAL.Add(PI_Joken.DenNoFr)

            'キー=[Joken{0}_DenNoTo]  キー内容=[伝票№To.]
            columns_KEY.Add(strKey & "DenNoTo")
            columns_NM.Add("伝票NoTo")
            columns_VAL.Add(PI_Joken.DenNoTo)

            'キー=[Joken{0}_JyuNoFr]  キー内容=[受注№From.]
            columns_KEY.Add(strKey & "JyuNoFr")
            columns_NM.Add("受注NoFrom")
            columns_VAL.Add(PI_Joken.JyuNoFr)

            'キー=[Joken{0}_JyuNoTo]  キー内容=[受注№To.]
            columns_KEY.Add(strKey & "JyuNoTo")
            columns_NM.Add("受注NoTo")
            columns_VAL.Add(PI_Joken.JyuNoTo)

            'キー=[Joken{0}_KanseihinNm_Like]  キー内容=[品名 Like条件.]
            columns_KEY.Add(strKey & "KanseihinNm_Like")
            columns_NM.Add("完成品品名")
            columns_VAL.Add(PI_Joken.KanseihinNm_Like)

            'キー=[Joken{0}_Hd_LotNo_Like]  キー内容=[LOT№ Like条件.]
            columns_KEY.Add(strKey & "Hd_LotNo_Like")
            columns_NM.Add("完成品LOTNo")
            columns_VAL.Add(PI_Joken.Hd_LotNo_Like)

            'キー=[Joken{0}_Hd_Sunpou_1]  キー内容=[完成品寸法1.]
            columns_KEY.Add(strKey & "Hd_Sunpou_1")
            columns_NM.Add("完成品寸法１")
            columns_VAL.Add(PI_Joken.Hd_Sunpou_1)

            'キー=[Joken{0}_Hd_Sunpou_2]  キー内容=[完成品寸法2.]
            columns_KEY.Add(strKey & "Hd_Sunpou_2")
            columns_NM.Add("完成品寸法２")
            columns_VAL.Add(PI_Joken.Hd_Sunpou_2)

            'キー=[Joken{0}_Hd_Sunpou_3]  キー内容=[完成品寸法3.]
            columns_KEY.Add(strKey & "Hd_Sunpou_3")
            columns_NM.Add("完成品寸法３")
            columns_VAL.Add(PI_Joken.Hd_Sunpou_3)

            'キー=[Joken{0}_Hd_Sunpou_4]  キー内容=[完成品寸法4.]
            columns_KEY.Add(strKey & "Hd_Sunpou_4")
            columns_NM.Add("完成品寸法４")
            columns_VAL.Add(PI_Joken.Hd_Sunpou_4)

            'キー=[Joken{0}_JigyouCd]  キー内容=[事業所ｺｰﾄﾞ.]
            columns_KEY.Add(strKey & "JigyouCd")
            columns_NM.Add("事業所")
            columns_VAL.Add(PI_Joken.JigyouCd)

            'キー=[Joken{0}_BukaCd]  キー内容=[部課コード.]
            columns_KEY.Add(strKey & "BukaCd")
            columns_NM.Add("部課")
            columns_VAL.Add(PI_Joken.BukaCd)

            'キー=[Joken{0}_TanCd]  キー内容=[担当者コード.]
            columns_KEY.Add(strKey & "TanCd")
            columns_NM.Add("担当者")
            columns_VAL.Add(PI_Joken.TanCd)

            'キー=[Joken{0}_Hd_SoukoCd]　キー内容=[完成品倉庫.]
            columns_KEY.Add(strKey & "Hd_SoukoCd")
            columns_NM.Add("完成品倉庫")
            columns_VAL.Add(PI_Joken.Hd_SoukoCd)

            'キー=[Joken{0}_Memo_Like]　キー内容=[メモ Like条件.]
            columns_KEY.Add(strKey & "Memo_Like")
            columns_NM.Add("メモ")
            columns_VAL.Add(PI_Joken.Memo_Like)

            '完成品員数 From.
            'キー=[Joken{0}_Hd_InsuFr]
            columns_KEY.Add(strKey & "Hd_InsuFr")
            ' Each From/To bound is a separate row, and this method does not check that From is
            ' less than or equal to To.
            columns_NM.Add("完成品員数From")
            columns_VAL.Add(PI_Joken.Hd_InsuFr)

            '完成品員数 To.
            'キー=[Joken{0}_Hd_InsuTo]
            columns_KEY.Add(strKey & "Hd_InsuTo")
            columns_NM.Add("完成品員数To")
            columns_VAL.Add(PI_Joken.Hd_InsuTo)

            '完成品重量 From.
            'キー=[Joken{0}_Hd_JurFr]
            columns_KEY.Add(strKey & "Hd_JurFr")
            columns_NM.Add("完成品重量From")
            columns_VAL.Add(PI_Joken.Hd_JurFr)

            '完成品重量 To.
            'キー=[Joken{0}_Hd_JurTo]
            columns_KEY.Add(strKey & "Hd_JurTo")
            columns_NM.Add("完成品重量To")
            columns_VAL.Add(PI_Joken.Hd_JurTo)

            '完成品員数単価 From.
            'キー=[Joken{0}_Hd_InsuTankaFr]
            columns_KEY.Add(strKey & "Hd_InsuTankaFr")
            columns_NM.Add("完成品員数単価From")
            columns_VAL.Add(PI_Joken.Hd_InsuTankaFr)

            '完成品員数単価 To.
            'キー=[Joken{0}_Hd_InsuTankaTo]
            columns_KEY.Add(strKey & "Hd_InsuTankaTo")
            columns_NM.Add("完成品員数単価To")
            columns_VAL.Add(PI_Joken.Hd_InsuTankaTo)

            '完成品重量単価 From.
            'キー=[Joken{0}_Hd_JurTankaFr]
            columns_KEY.Add(strKey & "Hd_JurTankaFr")
            columns_NM.Add("完成品重量単価From")
            columns_VAL.Add(PI_Joken.Hd_JurTankaFr)

            '完成品重量単価 To.
            'キー=[Joken{0}_Hd_JurTankaTo]
            columns_KEY.Add(strKey & "Hd_JurTankaTo")
            columns_NM.Add("完成品重量単価To")
            columns_VAL.Add(PI_Joken.Hd_JurTankaTo)

            '完成品金額 From.
            'キー=[Joken{0}_Hd_KinFr]
            columns_KEY.Add(strKey & "Hd_KinFr")
            columns_NM.Add("完成品金額From")
            columns_VAL.Add(PI_Joken.Hd_KinFr)

            '完成品金額 To.
            'キー=[Joken{0}_Hd_KinTo]
            columns_KEY.Add(strKey & "Hd_KinTo")
            columns_NM.Add("完成品金額To")
            columns_VAL.Add(PI_Joken.Hd_KinTo)

            'キー=[Joken{0}_InpmanCd]   キー内容=[入力者コード.]
            columns_KEY.Add(strKey & "InpmanCd")
            columns_NM.Add("入力者")
            columns_VAL.Add(PI_Joken.InpmanCd)

            'キー=[Joken{0}_HinCd]   キー内容=[商品ｺｰﾄﾞ.]
            columns_KEY.Add(strKey & "HinCd")
            columns_NM.Add("商品")
            columns_VAL.Add(PI_Joken.HinCd)

            'キー=[Joken{0}_Hinmei_Like]   キー内容=[品名 Like条件.]
            columns_KEY.Add(strKey & "Hinmei_Like")
            columns_NM.Add("品名")
            columns_VAL.Add(PI_Joken.Hinmei_Like)

            'キー=[Joken{0}_HinNm2_Like]   キー内容=[規格・型番Like条件.]
            columns_KEY.Add(strKey & "HinNm2_Like")
            columns_NM.Add("規格・型番")
            columns_VAL.Add(PI_Joken.HinNm2_Like)

            'キー=[Joken{0}_LotNo_Like]   キー内容=[LOT№ Like条件.]
            columns_KEY.Add(strKey & "LotNo_Like")
            columns_NM.Add("LOTNo")
            columns_VAL.Add(PI_Joken.LotNo_Like)

            '構成品倉庫
            'キー=[Joken{0}_K_SoukoCd]
            columns_KEY.Add(strKey & "K_SoukoCd")
            columns_NM.Add("構成品倉庫")
            columns_VAL.Add(PI_Joken.K_SoukoCd)

            '構成品寸法1
            'キー=[Joken{0}_K_Sunpou_1]
            columns_KEY.Add(strKey & "K_Sunpou_1")
            columns_NM.Add("構成品寸法１")
            columns_VAL.Add(PI_Joken.K_Sunpou_1)

            '構成品寸法2
            'キー=[Joken{0}_K_Sunpou_2]
            columns_KEY.Add(strKey & "K_Sunpou_2")
            columns_NM.Add("構成品寸法２")
            columns_VAL.Add(PI_Joken.K_Sunpou_2)

            '構成品寸法3
            'キー=[Joken{0}_K_Sunpou_3]
            columns_KEY.Add(strKey & "K_Sunpou_3")
            columns_NM.Add("構成品寸法３")
            columns_VAL.Add(PI_Joken.K_Sunpou_3)

            '構成品寸法4
            'キー=[Joken{0}_K_Sunpou_4]
            columns_KEY.Add(strKey & "K_Sunpou_4")
            columns_NM.Add("構成品寸法４")
            columns_VAL.Add(PI_Joken.K_Sunpou_4)

            '構成品員数From.
            'キー=[Joken{0}_K_InsuFr]
            columns_KEY.Add(strKey & "K_InsuFr")
            columns_NM.Add("構成品員数From")
            columns_VAL.Add(PI_Joken.K_InsuFr)

            '構成品員数To.
            'キー=[Joken{0}_K_InsuTo]
            columns_KEY.Add(strKey & "K_InsuTo")
            columns_NM.Add("構成品員数To")
            columns_VAL.Add(PI_Joken.K_InsuTo)

            '構成品重量From.
            'キー=[Joken{0}_K_JurFr]
            columns_KEY.Add(strKey & "K_JurFr")
            columns_NM.Add("構成品重量From")
            columns_VAL.Add(PI_Joken.K_JurFr)

            '構成品重量To.
            'キー=[Joken{0}_K_JurTo]
            columns_KEY.Add(strKey & "K_JurTo")
            columns_NM.Add("構成品重量To")
            columns_VAL.Add(PI_Joken.K_JurTo)

            '構成品単価From.
            'キー=[Joken{0}_K_TankaFr]
            columns_KEY.Add(strKey & "K_TankaFr")
            columns_NM.Add("構成品単価From")
            columns_VAL.Add(PI_Joken.K_TankaFr)

            '構成品単価To.
            'キー=[Joken{0}_K_TankaTo]
            columns_KEY.Add(strKey & "K_TankaTo")
            columns_NM.Add("構成品単価To")
            columns_VAL.Add(PI_Joken.K_TankaTo)

            '構成品金額From.
            'キー=[Joken{0}_K_KinFr]
            columns_KEY.Add(strKey & "K_KinFr")
            columns_NM.Add("構成品金額From")
            columns_VAL.Add(PI_Joken.K_KinFr)

            '構成品金額To.
            'キー=[Joken{0}_K_KinTo]
            columns_KEY.Add(strKey & "K_KinTo")
            columns_NM.Add("構成品金額To")
            columns_VAL.Add(PI_Joken.K_KinTo)

            '材料倉庫.
            'キー=[Joken{0}_Z_SoukoCd]
            columns_KEY.Add(strKey & "Z_SoukoCd")
            columns_NM.Add("材料倉庫")
            columns_VAL.Add(PI_Joken.Z_SoukoCd)

            '材料寸法1
            'キー=[Joken{0}_Z_Sunpou_1]
            columns_KEY.Add(strKey & "Z_Sunpou_1")
            columns_NM.Add("材料寸法１")
            columns_VAL.Add(PI_Joken.Z_Sunpou_1)

            '材料寸法2
            'キー=[Joken{0}_Z_Sunpou_2]
            columns_KEY.Add(strKey & "Z_Sunpou_2")
            columns_NM.Add("材料寸法２")
            columns_VAL.Add(PI_Joken.Z_Sunpou_2)

            '材料寸法3
            'キー=[Joken{0}_Z_Sunpou_3]
            columns_KEY.Add(strKey & "Z_Sunpou_3")
            columns_NM.Add("材料寸法３")
            columns_VAL.Add(PI_Joken.Z_Sunpou_3)

            '材料寸法4
            'キー=[Joken{0}_Z_Sunpou_4]
            columns_KEY.Add(strKey & "Z_Sunpou_4")
            columns_NM.Add("材料寸法４")
            columns_VAL.Add(PI_Joken.Z_Sunpou_4)

            '材料員数From.
            'キー=[Joken{0}_Z_InsuFr]
            columns_KEY.Add(strKey & "Z_InsuFr")
            columns_NM.Add("材料員数From")
            columns_VAL.Add(PI_Joken.Z_InsuFr)

            '材料員数To.
            'キー=[Joken{0}_Z_InsuTo]
            columns_KEY.Add(strKey & "Z_InsuTo")
            columns_NM.Add("材料員数To")
            columns_VAL.Add(PI_Joken.Z_InsuTo)

            '材料重量From.
            'キー=[Joken{0}_Z_JurFr]
            columns_KEY.Add(strKey & "Z_JurFr")
            columns_NM.Add("材料重量From")
            columns_VAL.Add(PI_Joken.Z_JurFr)

            '材料重量To.
            'キー=[Joken{0}_Z_JurTo]
            columns_KEY.Add(strKey & "Z_JurTo")
            columns_NM.Add("材料重量To")
            columns_VAL.Add(PI_Joken.Z_JurTo)

            '材料単価From.
            'キー=[Joken{0}_Z_TankaFr]
            columns_KEY.Add(strKey & "Z_TankaFr")
            columns_NM.Add("材料単価From")
            columns_VAL.Add(PI_Joken.Z_TankaFr)

            '材料単価To.
            'キー=[Joken{0}_Z_TankaTo]
            columns_KEY.Add(strKey & "Z_TankaTo")
            columns_NM.Add("材料単価To")
            columns_VAL.Add(PI_Joken.Z_TankaTo)

            '材料金額From.
            'キー=[Joken{0}_Z_KinFr]
            columns_KEY.Add(strKey & "Z_KinFr")
            columns_NM.Add("材料金額From")
            columns_VAL.Add(PI_Joken.Z_KinFr)

            '材料金額To.
            'キー=[Joken{0}_Z_KinTo]
            columns_KEY.Add(strKey & "Z_KinTo")
            columns_NM.Add("材料金額To")
            columns_VAL.Add(PI_Joken.Z_KinTo)

            '入庫倉庫.
            'キー=[Joken{0}_N_SoukoCd]
            columns_KEY.Add(strKey & "N_SoukoCd")
            columns_NM.Add("入庫倉庫")
            columns_VAL.Add(PI_Joken.N_SoukoCd)

            '入庫寸法1
            'キー=[Joken{0}_N_Sunpou_1]
            columns_KEY.Add(strKey & "N_Sunpou_1")
            columns_NM.Add("入庫寸法１")
            columns_VAL.Add(PI_Joken.N_Sunpou_1)

            '入庫寸法2
            'キー=[Joken{0}_N_Sunpou_2]
            columns_KEY.Add(strKey & "N_Sunpou_2")
            columns_NM.Add("入庫寸法２")
            columns_VAL.Add(PI_Joken.N_Sunpou_2)

            '入庫寸法3
            'キー=[Joken{0}_N_Sunpou_3]
            columns_KEY.Add(strKey & "N_Sunpou_3")
            columns_NM.Add("入庫寸法３")
            columns_VAL.Add(PI_Joken.N_Sunpou_3)

            '入庫寸法4
            'キー=[Joken{0}_N_Sunpou_4]
            columns_KEY.Add(strKey & "N_Sunpou_4")
            columns_NM.Add("入庫寸法４")
            columns_VAL.Add(PI_Joken.N_Sunpou_4)

            '入庫員数From.
            'キー=[Joken{0}_N_InsuFr]
            columns_KEY.Add(strKey & "N_InsuFr")
            columns_NM.Add("入庫員数From")
            columns_VAL.Add(PI_Joken.N_InsuFr)

            '入庫員数To.
            'キー=[Joken{0}_N_InsuTo]
            columns_KEY.Add(strKey & "N_InsuTo")
            columns_NM.Add("入庫員数To")
            columns_VAL.Add(PI_Joken.N_InsuTo)

            '入庫重量From.
            'キー=[Joken{0}_N_JurFr]
            columns_KEY.Add(strKey & "N_JurFr")
            columns_NM.Add("入庫重量From")
            columns_VAL.Add(PI_Joken.N_JurFr)

            '入庫重量To.
            'キー=[Joken{0}_N_JurTo]
            columns_KEY.Add(strKey & "N_JurTo")
            columns_NM.Add("入庫重量To")
            columns_VAL.Add(PI_Joken.N_JurTo)

            '入庫単価From.
            'キー=[Joken{0}_N_TankaFr]
            columns_KEY.Add(strKey & "N_TankaFr")
            columns_NM.Add("入庫単価From")
            columns_VAL.Add(PI_Joken.N_TankaFr)

            '入庫単価To.
            'キー=[Joken{0}_N_TankaTo]
            columns_KEY.Add(strKey & "N_TankaTo")
            columns_NM.Add("入庫単価To")
            columns_VAL.Add(PI_Joken.N_TankaTo)

            '入庫金額From.
            'キー=[Joken{0}_N_KinFr]
            columns_KEY.Add(strKey & "N_KinFr")
            columns_NM.Add("入庫金額From")
            columns_VAL.Add(PI_Joken.N_KinFr)

            '入庫金額To.
            'キー=[Joken{0}_N_KinTo]
            columns_KEY.Add(strKey & "N_KinTo")
            columns_NM.Add("入庫金額To")
            columns_VAL.Add(PI_Joken.N_KinTo)

            'キー=[Joken{0}_HinSyuCd]  キー内容=[商品種別.]
            columns_KEY.Add(strKey & "HinSyuCd")
            columns_NM.Add("商品種別")
            columns_VAL.Add(PI_Joken.HinSyuCd)

            'キー=[Joken{0}_SirskCd]  キー内容=[仕入先ｺｰﾄﾞ.]
            columns_KEY.Add(strKey & "SirskCd")
            columns_NM.Add("仕入先")
            columns_VAL.Add(PI_Joken.SirskCd)

            'キー=[Joken{0}_Bikou_Like]   キー内容=[備考 Like条件.]
            columns_KEY.Add(strKey & "Bikou_Like")
            columns_NM.Add("備考")
            columns_VAL.Add(PI_Joken.Bikou_Like)

            'キー=[Joken{0}_Mark]  キー内容=[マーク.]
            columns_KEY.Add(strKey & "Mark")
            columns_NM.Add("マーク")
            columns_VAL.Add(PI_Joken.Mark)

            'キー=[Joken{0}_HinKbn1]  キー内容=[商品区分.1:全て(①～③は指定なし)/]
            columns_KEY.Add(strKey & "HinKbn1")
            ' The five product-category settings and the six classification settings that follow
            ' are each stored as their own numbered row.
            columns_NM.Add("商品区分１")
            columns_VAL.Add(PI_Joken.HinKbn1)

            'キー=[Joken{0}_HinKbn2]  キー内容=[商品区分.]
            columns_KEY.Add(strKey & "HinKbn2")
            columns_NM.Add("商品区分２")
            columns_VAL.Add(PI_Joken.HinKbn2)

            'キー=[Joken{0}_HinKbn3]  キー内容=[商品区分.]
            columns_KEY.Add(strKey & "HinKbn3")
            columns_NM.Add("商品区分３")
            columns_VAL.Add(PI_Joken.HinKbn3)

            'キー=[Joken{0}_HinKbn4]  キー内容=[商品区分.]
            columns_KEY.Add(strKey & "HinKbn4")
            columns_NM.Add("商品区分４")
            columns_VAL.Add(PI_Joken.HinKbn4)

            'キー=[Joken{0}_HinKbn5]  キー内容=[商品区分.]
            columns_KEY.Add(strKey & "HinKbn5")
            columns_NM.Add("商品区分５")
            columns_VAL.Add(PI_Joken.HinKbn5)

            'キー=[Joken{0}_HinBnrCd1]  キー内容=[商品分類.]
            columns_KEY.Add(strKey & "HinBnrCd1")
            columns_NM.Add("商品分類１")
            columns_VAL.Add(PI_Joken.HinBnrCd1)

            'キー=[Joken{0}_HinBnrCd2]  キー内容=[商品分類.]
            columns_KEY.Add(strKey & "HinBnrCd2")
            columns_NM.Add("商品分類２")
            columns_VAL.Add(PI_Joken.HinBnrCd2)

            'キー=[Joken{0}_HinBnrCd3]  キー内容=[商品分類.]
            columns_KEY.Add(strKey & "HinBnrCd3")
            columns_NM.Add("商品分類３")
            columns_VAL.Add(PI_Joken.HinBnrCd3)

            'キー=[Joken{0}_HinBnrCd4]  キー内容=[商品分類.]
            columns_KEY.Add(strKey & "HinBnrCd4")
            columns_NM.Add("商品分類４")
            columns_VAL.Add(PI_Joken.HinBnrCd4)

            'キー=[Joken{0}_HinBnrCd5]  キー内容=[商品分類.]
            columns_KEY.Add(strKey & "HinBnrCd5")
            columns_NM.Add("商品分類５")
            columns_VAL.Add(PI_Joken.HinBnrCd5)

            'キー=[Joken{0}_HinBnrCd6]  キー内容=[商品分類.]
            columns_KEY.Add(strKey & "HinBnrCd6")
            columns_NM.Add("商品分類６")
            columns_VAL.Add(PI_Joken.HinBnrCd6)

            'キー=[Joken{0}_KousyuCd]  キー内容=[鋼種.]
            columns_KEY.Add(strKey & "KousyuCd")
            columns_NM.Add("鋼種コード")
            columns_VAL.Add(PI_Joken.KousyuCd)

            'キー=[Joken{0}_KeijouCd]  キー内容=[形状.]
            columns_KEY.Add(strKey & "KeijouCd")
            columns_NM.Add("形状コード")
            columns_VAL.Add(PI_Joken.KeijouCd)

            'キー=[Joken{0}_KaiPage]    キー内容=[改ページ.1:true/0:false]
            columns_KEY.Add(strKey & "KaiPage")
            columns_NM.Add("並べ替え1改ﾍﾟｰｼﾞ")
            ' The page-break flag uses the same "1"/"0" text mapping as the other Boolean
            ' settings.
            If PI_Joken.KaiPage Then
                columns_VAL.Add("1")
            Else
                columns_VAL.Add("0")
            End If

            'キー=[Joken{0}_DesignSheetNm]    キー内容=[DesignSheetNm]
            columns_KEY.Add(strKey & "DesignSheetNm")
            columns_NM.Add("デザインシート名")
            columns_VAL.Add(PI_Joken.DesignSheetNm)

            'キー=[Joken{0}_PageRowCount]    キー内容=[PageRowCount]
            columns_KEY.Add(strKey & "PageRowCount")
            columns_NM.Add("１ﾍﾟｰｼﾞ行数")
            ' Page-layout numbers are stored as text and come last in the list, so they are the
            ' last rows written.
            columns_VAL.Add(PI_Joken.PageRowCount.ToString)

            'キー=[Joken{0}_DataStartLine]    キー内容=[DataStartLine]
            columns_KEY.Add(strKey & "DataStartLine")
            columns_NM.Add("データ開始行")
            columns_VAL.Add(PI_Joken.DataStartLine.ToString)

            ' Writes the settings in the order they were added, one round trip per setting. A
            ' failure part-way leaves the rows already written in place, because this method
            ' issues no rollback of its own.
            For i As Integer = 0 To columns_KEY.Count - 1
                ' Clears the builder so each statement starts empty. Without this, each statement
                ' would be appended to the previous one, beginning with the lock query.
                sb.Length = 0
                sb.AppendLine("UPDATE C15_UNYO SET ")
                sb.AppendLine(" KEY_NM = '" & columns_NM(i) & "', ")
                ' The N prefix makes the value a Unicode literal, which keeps Japanese text
                ' intact, and doubled quotes keep it inside the literal. For example, O'Neil is
                ' written as O''Neil.
                sb.AppendLine(" UNYO_VAL = N'" & Replace(columns_VAL(i), "'", "''") & "', ")
                ' The maintenance timestamp comes from the server clock through GetSvrTime, not
                ' from the client machine.
                sb.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', ")
                sb.AppendLine(" INPMAN = '" & Replace(gstrInpMan, "'", "''") & "', ")
                ' CNTER is raised by one on every successful update of a row, so each save bumps
                ' it for every existing setting.
                sb.AppendLine(" CNTER = CNTER+1 ")
                sb.AppendLine("WHERE ")
                ' The row is matched on its setting key together with an empty TAN_CD, the program
                ' ID and the company code. This is the same scope that the lock query covered.
                sb.AppendLine(" UNYO_KEY = '" & columns_KEY(i) & "' AND ")
                sb.AppendLine(" TAN_CD = '' AND ")
                sb.AppendLine(" PG_ID = 'LZ61' AND ")
                sb.AppendLine(" KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
                ' intRecCount comes back as the number of rows the UPDATE touched, and it decides
                ' the next step.
                objError = gcnnMain.RunSql(sb.ToString(), intRecCount)
                ' Any count other than one, including zero for a new setting, takes the INSERT
                ' path when the UPDATE itself succeeded. A failed UPDATE skips this branch and is
                ' handled as an error below.
                If objError = Com01Def.Com01Err.Ok And intRecCount <> 1 Then
                    sb.Length = 0
                    sb.AppendLine("INSERT INTO C15_UNYO ")
                    sb.AppendLine("(")
                    sb.AppendLine(" KAISYA_CD, PG_ID, ")
                    sb.AppendLine(" UNYO_KEY, ")
                    sb.AppendLine(" KEY_NM, ")
                    sb.AppendLine(" UNYO_VAL, ")
                    sb.AppendLine(" TRK_YMD , ")
                    sb.AppendLine(" MNT_YMD , ")
                    sb.AppendLine(" INPMAN ")
                    sb.AppendLine(") VALUES ( ")
                    ' The INSERT writes the same company, program ID, key, label and escaped value
                    ' that the UPDATE used, so a later save of the same key finds this row.
                    sb.AppendLine("'" & Replace(gstrKaiCd, "'", "''") & "', 'LZ61', ")
                    sb.AppendLine("'" & columns_KEY(i) & "', ")
                    sb.AppendLine("'" & columns_NM(i) & "', ")
                    sb.AppendLine("N'" & Replace(columns_VAL(i), "'", "''") & "', ")
                    ' The creation date and the maintenance date each come from their own
                    ' GetSvrTime call, so both use server time.
                    sb.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    sb.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    sb.AppendLine("'" & Replace(gstrInpMan, "'", "''") & "' ")
                    sb.AppendLine(")")

                    ' The row count is not needed after an INSERT, so 0 is passed in its place.
                    objError = gcnnMain.RunSql(sb.ToString(), 0)
                    ' A failed INSERT stops the loop, so no settings after this one are written.
                    If objError <> Com01Def.Com01Err.Ok Then
                        PO_ErrMsg = "運用設定マスタの追加に失敗しました。"
                        Exit Try        'DBエラー
                    End If
                ElseIf objError <> Com01Def.Com01Err.Ok Then
                    ' Reached when the UPDATE itself returned an error status. The loop stops here
                    ' and the method returns -255.
                    PO_ErrMsg = "運用設定マスタの更新に失敗しました。"
                    Exit Try        '更新キーなし
                End If
            Next

            ' Set only after every setting row has been written without error.
            intRtn = 0
        Catch ex As Exception
            ' The stack trace is captured inside the handler, so frame 0 is this method. Its
            ' reflected type and name identify where the exception was caught.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            ' The caller receives the exception text followed by the module and method name,
            ' separated by blank lines. intRtn keeps its default of -255 in this case.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        End Try

        ' Returns 0 when every row was saved and -255 for every failure path, whether it came from
        ' the number lookup, the lock, an update, an insert or an exception.
        Return intRtn
    End Function


End Module
