    /*
     * Looks up journal account codes in the C84_DAIJIN master for the company in FK01.gstrKaiCd
     * and a given transfer type, and rewrites amounts, tax amounts and tax accounts in the sales
     * and purchase work tables WF24_SIWAKE_URI and WF24_SIWAKE_SIR. Every method builds its SQL
     * text by concatenation and runs it through the shared FK01.gcnnMain connection. Each reader
     * pulls two account codes keyed by slip code, and the account-setting update overloads take
     * two such codes and choose between them per row by GENKAKE_FL. Each method catches exceptions
     * from its work and reports them as -255 plus a message in PO_ErrMsg instead of rethrowing; 0
     * means success.
     */
    using System.Data;
    using static MiteRio.FK01;
    using static MiteRio.Com01Def;
    using static MiteRio.FKDef;
    using static MiteRio.FKDef.KzFunction;

    namespace MiteRio
    {
        /// <summary>
        /// 大臣仕訳件数作成標準モジュールクラス
        /// </summary>
        internal static partial class MDL_F24_001
        {
            /// <summary>
            /// C84_DAIJINテーブルから未払金科目の読み込み
            /// </summary>
            /// <param name="PI_TenkiKbn">(Input) 転記種類</param>
            /// <param name="PO_MiharaiKariKmk">(Output) 未払金科目(借方)</param>
            /// <param name="PO_MiharaiKasiKmk">(Output) 未払金科目(貸方)</param>
            /// <param name="PO_ErrMsg">(Output) エラー時のメッセージ</param>
            /// <returns>0...正常, -255...エラー</returns>
            private static int Read_C84_DAIJIN_MiharaiKmk(
                genmTenkiKbn PI_TenkiKbn,
                ref string PO_MiharaiKariKmk,
                ref string PO_MiharaiKasiKmk,
                ref string PO_ErrMsg)
            {
                // Stays -255 unless the success branch is reached, so the early return after the
                // missing-code check, the default branch and the catch path all report failure.
                int returnCode = -255;

                Com01Err eRet;
                System.Text.StringBuilder strBuilder = new System.Text.StringBuilder();
                DataSet dsWk = null;

                try
                {
                    // Outputs are cleared before anything else, so a caller never sees codes left
                    // from an earlier call when this one fails.
                    PO_MiharaiKariKmk = "";
                    PO_MiharaiKasiKmk = "";
                    PO_ErrMsg = "";
                    // The builder is new, so resetting its length only matters if this block is
                    // later reused for a second query.
                    strBuilder.Length = 0;
                    strBuilder.AppendLine("SELECT ");
                    strBuilder.AppendLine(" C84.DENKU_CD, C84.KASI_KMK ");
                    strBuilder.AppendLine("FROM ");
                    strBuilder.AppendLine(" C84_DAIJIN AS C84 ");
                    strBuilder.AppendLine("WHERE ");
                    // The enum is written as its integer value. The company code below has single
                    // quotes doubled so a quote inside it cannot end the SQL literal, and a null
                    // company code becomes an empty string.
                    strBuilder.AppendLine(" C84.TENKI_KBN = " + ((int)PI_TenkiKbn).ToString() + " AND ");
                    strBuilder.AppendLine(" C84.DENKU_CD IN ('110', '114') AND ");
                    strBuilder.AppendLine(" C84.KAISYA_CD = '" + (FK01.gstrKaiCd ?? "").Replace("'", "''") + "' ");
                    dsWk = new DataSet();
                    // Ok and Inv both lead into the row scan; any other result leaves returnCode
                    // at -255 with a read-failure message.
                    eRet = FK01.gcnnMain.ExecuteAdapter(strBuilder.ToString(), ref dsWk, "");
                    switch (eRet)
                    {
                        case Com01Err.Ok:
                        case Com01Err.Inv:
                            {
                                // Rows are scanned in order; if the master holds more than one row
                                // for the same slip code, the last one read wins. With no rows
                                // both outputs stay empty and the check after the loop fails.
                                int max1 = dsWk.Tables[0].Rows.Count - 1;
                                for (int i = 0; i <= max1; i++)
                                {
                                    DataRow row = dsWk.Tables[0].Rows[i];
                                    // Trim lets a code stored with padding, such as "110 ", still
                                    // match.
                                    string str = row["DENKU_CD"].ToString().Trim();
                                    // 110	未払金(交際費分、寄付金分を除く)
                                    if (str == "110")
                                    {
                                        // Both outputs come from the KASI_KMK column: slip code
                                        // 110 fills the credit-side output and 114 fills the
                                        // debit-side output.
                                        PO_MiharaiKasiKmk = row["KASI_KMK"].ToString();
                                    }
                                    // 114	未払金(交際費分、寄付金分)
                                    if (str == "114")
                                    {
                                        PO_MiharaiKariKmk = row["KASI_KMK"].ToString();
                                    }
                                }

                                // Trim makes a blank or space-only code count as missing. Both
                                // codes must be present; for example, a 110 row with an account
                                // but no 114 row still returns -255 with the setup message.
                                if (PO_MiharaiKariKmk.Trim() == "" || PO_MiharaiKasiKmk.Trim() == "")
                                {
                                    PO_ErrMsg = "システムエラーです。\r\n大臣仕訳マスタで伝区＝110,114の貸方科目が設定されていません。\r\n\r\n[メニュー]→[仕訳科目設定]で、全ての転記種類で上記伝区の貸方科目が設定されているか確認して下さい。";
                                    return returnCode;
                                }

                                // 正常終了
                                returnCode = 0;
                                break;
                            }
                        default:
                            {
                                PO_ErrMsg = "大臣仕訳マスタの読み込みに失敗しました。";
                                break;
                            }
                    }
                }
                catch (System.Exception ex)
                {
                    // Frame 0 of a trace taken here refers to this method, so the message joins
                    // the exception text with the declaring type and method name, separated by
                    // line breaks.
                    var st = new System.Diagnostics.StackTrace();
                    var sf = st.GetFrame(0);
                    PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                }
                return returnCode;

            }

            /// <summary>
            /// C84_DAIJINテーブルから貸方消費税科目の読み込み
            /// </summary>
            /// <param name="PI_TenkiKbn">(Input) 転記種類</param>
            /// <param name="PO_KasiZeiKmk_Kake">(Output) 貸方消費税科目(カード利用分)</param>
            /// <param name="PO_KasiZeiKmk_Cash">(Output) 貸方消費税科目(現金支払分)</param>
            /// <param name="PO_ErrMsg">(Output) エラー時のメッセージ</param>
            /// <returns>0...正常, -255...エラー</returns>
            private static int Read_C84_DAIJIN_KasiZeiKmk(
                genmTenkiKbn PI_TenkiKbn,
                ref string PO_KasiZeiKmk_Kake,
                ref string PO_KasiZeiKmk_Cash,
                ref string PO_ErrMsg)
            {
                // Follows the same pattern as the unpaid-account reader: clear outputs, query two
                // slip codes, keep the last match for each, and require both.
                int returnCode = -255;

                Com01Err eRet;
                System.Text.StringBuilder strBuilder = new System.Text.StringBuilder();
                DataSet dsWk = null;

                try
                {
                    PO_KasiZeiKmk_Kake = "";
                    PO_KasiZeiKmk_Cash = "";
                    PO_ErrMsg = "";
                    strBuilder.Length = 0;
                    strBuilder.AppendLine("SELECT ");
                    strBuilder.AppendLine(" C84.DENKU_CD, C84.KASI_KMK ");
                    strBuilder.AppendLine("FROM ");
                    strBuilder.AppendLine(" C84_DAIJIN AS C84 ");
                    strBuilder.AppendLine("WHERE ");
                    strBuilder.AppendLine(" C84.TENKI_KBN = " + ((int)PI_TenkiKbn).ToString() + " AND ");
                    // Slip codes 961 and 971 are read here, and only their KASI_KMK column is
                    // selected.
                    strBuilder.AppendLine(" C84.DENKU_CD IN ('961', '971') AND ");
                    strBuilder.AppendLine(" C84.KAISYA_CD = '" + (FK01.gstrKaiCd ?? "").Replace("'", "''") + "' ");
                    dsWk = new DataSet();
                    eRet = FK01.gcnnMain.ExecuteAdapter(strBuilder.ToString(), ref dsWk, "");
                    switch (eRet)
                    {
                        case Com01Err.Ok:
                        case Com01Err.Inv:
                            {
                                // With no matching rows both outputs stay empty and the check
                                // below returns -255.
                                int max1 = dsWk.Tables[0].Rows.Count - 1;
                                for (int i = 0; i <= max1; i++)
                                {
                                    DataRow row = dsWk.Tables[0].Rows[i];
                                    string str = row["DENKU_CD"].ToString().Trim();
                                    // 961	仮払消費税
                                    if (str == "961")
                                    {
                                        // Code 961 fills the card-use output and 971 fills the
                                        // cash output, both from KASI_KMK.
                                        PO_KasiZeiKmk_Kake = row["KASI_KMK"].ToString();
                                    }
                                    // 971	仮払消費税(レジ分)
                                    if (str == "971")
                                    {
                                        PO_KasiZeiKmk_Cash = row["KASI_KMK"].ToString();
                                    }
                                }

                                // A blank or space-only code counts as missing. Both codes are
                                // needed before returnCode can become 0.
                                if (PO_KasiZeiKmk_Kake.Trim() == "" || PO_KasiZeiKmk_Cash.Trim() == "")
                                {
                                    PO_ErrMsg = "システムエラーです。\r\n大臣仕訳マスタで伝区＝961,971,の貸方科目が設定されていません。\r\n\r\n[メニュー]→[仕訳科目設定]で、全ての転記種類で上記伝区の貸方科目が設定されているか確認して下さい。";
                                    return returnCode;
                                }

                                // 正常終了
                                returnCode = 0;
                                break;
                            }
                        default:
                            {
                                PO_ErrMsg = "大臣仕訳マスタの読み込みに失敗しました。";
                                break;
                            }
                    }
                }
                catch (System.Exception ex)
                {
                    // Same error formatting as the other readers: exception text plus this type
                    // and method name.
                    var st = new System.Diagnostics.StackTrace();
                    var sf = st.GetFrame(0);
                    PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                }
                return returnCode;

            }

            /// <summary>
            /// C84_DAIJINテーブルから借方消費税科目の読み込み
            /// </summary>
            /// <param name="PI_TenkiKbn">(Input) 転記種類</param>
            /// <param name="PO_KariZeiKmk_Kake">(Output) 借方消費税科目(カード利用分)</param>
            /// <param name="PO_KariZeiKmk_Cash">(Output) 借方消費税科目(現金支払分)</param>
            /// <param name="PO_ErrMsg">(Output) エラー時のメッセージ</param>
            /// <returns>0...正常, -255...エラー</returns>
            private static int Read_C84_DAIJIN_KariZeiKmk(
                genmTenkiKbn PI_TenkiKbn,
                ref string PO_KariZeiKmk_Kake,
                ref string PO_KariZeiKmk_Cash,
                ref string PO_ErrMsg)
            {
                // Mirrors the credit-side tax reader, but with different slip codes and the debit
                // column.
                int returnCode = -255;

                Com01Err eRet;
                System.Text.StringBuilder strBuilder = new System.Text.StringBuilder();
                DataSet dsWk = null;

                try
                {
                    PO_KariZeiKmk_Kake = "";
                    PO_KariZeiKmk_Cash = "";
                    PO_ErrMsg = "";
                    strBuilder.Length = 0;
                    strBuilder.AppendLine("SELECT ");
                    // Unlike the two readers above, this one selects KARI_KMK, the debit account
                    // column, and ignores KASI_KMK.
                    strBuilder.AppendLine(" C84.DENKU_CD, C84.KARI_KMK ");
                    strBuilder.AppendLine("FROM ");
                    strBuilder.AppendLine(" C84_DAIJIN AS C84 ");
                    strBuilder.AppendLine("WHERE ");
                    strBuilder.AppendLine(" C84.TENKI_KBN = " + ((int)PI_TenkiKbn).ToString() + " AND ");
                    strBuilder.AppendLine(" C84.DENKU_CD IN ('965', '975') AND ");
                    strBuilder.AppendLine(" C84.KAISYA_CD = '" + (FK01.gstrKaiCd ?? "").Replace("'", "''") + "' ");
                    dsWk = new DataSet();
                    eRet = FK01.gcnnMain.ExecuteAdapter(strBuilder.ToString(), ref dsWk, "");
                    switch (eRet)
                    {
                        case Com01Err.Ok:
                        case Com01Err.Inv:
                            {
                                // The last row read for each slip code wins, and an empty result
                                // leaves both outputs blank.
                                int max1 = dsWk.Tables[0].Rows.Count - 1;
                                for (int i = 0; i <= max1; i++)
                                {
                                    DataRow row = dsWk.Tables[0].Rows[i];
                                    string str = row["DENKU_CD"].ToString().Trim();
                                    // 965	未払消費税
                                    if (str == "965")
                                    {
                                        // Code 965 fills the card-use output and 975 fills the
                                        // cash output, both from KARI_KMK.
                                        PO_KariZeiKmk_Kake = row["KARI_KMK"].ToString();
                                    }
                                    // 975	未払消費税(レジ分)
                                    if (str == "975")
                                    {
                                        PO_KariZeiKmk_Cash = row["KARI_KMK"].ToString();
                                    }
                                }

                                // Both debit codes must be non-blank after Trim, or the method
                                // fails with the setup message.
                                if (PO_KariZeiKmk_Kake.Trim() == "" || PO_KariZeiKmk_Cash.Trim() == "")
                                {
                                    PO_ErrMsg = "システムエラーです。\r\n大臣仕訳マスタで伝区＝965,975,の借方科目が設定されていません。\r\n\r\n[メニュー]→[仕訳科目設定]で、全ての転記種類で上記伝区の借方科目が設定されているか確認して下さい。";
                                    return returnCode;
                                }

                                // 正常終了
                                returnCode = 0;
                                break;
                            }
                        default:
                            {
                                PO_ErrMsg = "大臣仕訳マスタの読み込みに失敗しました。";
                                break;
                            }
                    }
                }
                catch (System.Exception ex)
                {
                    var st = new System.Diagnostics.StackTrace();
                    var sf = st.GetFrame(0);
                    PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                }
                return returnCode;

            }

            /// <summary>
            /// WF24_SIWAKE_URIテーブルの更新(金額・消費税額を指定の式で更新を行う)
            /// </summary>
            /// <param name="PI_TaxProcFl">(Input) 消費税処理区分</param>
            /// <param name="PI_ZeidenFl">(Input) 消費税伝票区分</param>
            /// <param name="PO_ErrMsg">(Output) エラー時のメッセージ</param>
            /// <returns>0...正常, -255...エラー</returns>
            private static int Update_WF24_SIWAKE_URI(genmTaxProcFl PI_TaxProcFl, genmZeidenFl PI_ZeidenFl, string PI_KariGak_Sql, string PI_KariZei_Sql, string PI_KasiGak_Sql, string PI_KasiZei_Sql, ref string PO_ErrMsg)
            {
                // Failure is the default; only the Ok branch of the switch lets execution reach
                // the success assignment.
                int returnCode = -255;

                try
                {
                    PO_ErrMsg = "";

                    Com01Err eRet;
                    string strSql = "";
                    strSql += "UPDATE WF24_SIWAKE_URI ";
                    strSql += "SET ";
                    // The four *_Sql arguments are inserted as raw SQL expressions, not quoted
                    // values, so each must be valid SQL on its own. For example, passing
                    // "KARI_GAK" leaves that column as it is, while "0" clears it.
                    strSql += " KARI_GAK = " + PI_KariGak_Sql + ", ";
                    strSql += " KARI_ZEI = " + PI_KariZei_Sql + ", ";
                    strSql += " KASI_GAK = " + PI_KasiGak_Sql + ", ";
                    strSql += " KASI_ZEI = " + PI_KasiZei_Sql + " ";
                    strSql += "WHERE ";
                    // Only rows matching both enum values, written as integers, are changed; rows
                    // of other tax classes or slip kinds are left alone.
                    strSql += " TAX_PROC_FL = " + ((int)PI_TaxProcFl).ToString() + " AND ";
                    strSql += " ZEIDEN_FL = " + ((int)PI_ZeidenFl).ToString() + " ";
                    int intCnt = 0;
                    // intCnt receives a row count but is not inspected, so an update that matches
                    // no rows still returns 0 when RunSql reports Ok.
                    eRet = FK01.gcnnMain.RunSql(strSql, ref intCnt);
                    switch (eRet)
                    {
                        case Com01Err.Ok:
                            break;
                        // A lock conflict gets a message saying the sales work table is busy on
                        // this or another terminal. Any other non-Ok result gets a general
                        // update-failure message.
                        case Com01Err.LockErr:
                            PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。\r\n(大臣仕訳ワーク(売上))";
                            return returnCode;
                        default:
                            PO_ErrMsg = "大臣仕訳ワーク(売上)の更新に失敗しました。";
                            return returnCode;
                    }

                    // 正常終了
                    returnCode = 0;
                }
                catch (System.Exception ex)
                {
                    // Exceptions are turned into a message with this type and method name and
                    // return -255.
                    var st = new System.Diagnostics.StackTrace();
                    var sf = st.GetFrame(0);
                    PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                }
                return returnCode;

            }
            /// <summary>
            /// WF24_SIWAKE_URIテーブルの更新(貸方消費税科目。カード利用分・現金支払分で更新を行う)
            /// </summary>
            /// <param name="PI_TaxProcFl">(Input) 消費税処理区分</param>
            /// <param name="PO_ErrMsg">(Output) エラー時のメッセージ</param>
            /// <returns>0...正常, -255...エラー</returns>
            private static int Update_WF24_SIWAKE_URI(genmTaxProcFl PI_TaxProcFl, string PI_KasiZeiKmk_Kake, string PI_KasiZeiKmk_Cash, ref string PO_ErrMsg)
            {
                // Like the other methods, this reports failure unless the Ok branch is reached.
                int returnCode = -255;

                Com01Err eRet;
                System.Text.StringBuilder strSql = new System.Text.StringBuilder();

                try
                {
                    PO_ErrMsg = "";

                    strSql.Length = 0;
                    strSql.AppendLine("UPDATE WF24_SIWAKE_URI ");
                    strSql.AppendLine("SET ");
                    // GENKAKE_FL 2 selects the cash account, and any other value, including NULL,
                    // falls to ELSE and gets the card-use account. For example, rows with
                    // GENKAKE_FL 2, 1 and NULL receive the Cash, Kake and Kake codes.
                    strSql.AppendLine(" KASI_ZEI_KMK = ( ");
                    strSql.AppendLine("  CASE GENKAKE_FL ");
                    // The account codes are quoted with single quotes doubled, and a null code is
                    // written as an empty string rather than SQL NULL.
                    strSql.AppendLine("   WHEN " + 2.ToString() + " THEN '" + (PI_KasiZeiKmk_Cash ?? "").Replace("'", "''") + "' ");
                    strSql.AppendLine("   ELSE '" + (PI_KasiZeiKmk_Kake ?? "").Replace("'", "''") + "' ");
                    strSql.AppendLine("  END ");
                    strSql.AppendLine(" ), ");
                    // The credit tax auxiliary flag is reset to 0 in the same statement as the
                    // account change.
                    strSql.AppendLine(" KASI_ZEI_HJO_FL = 0 ");
                    strSql.AppendLine("WHERE ");
                    strSql.AppendLine(" TAX_PROC_FL = " + ((int)PI_TaxProcFl).ToString() + " AND ");
                    // Only ZEIDEN_FL 0 rows within the given tax processing class are changed.
                    // Rows with any other ZEIDEN_FL keep their credit tax account.
                    strSql.AppendLine(" ZEIDEN_FL = " + 0.ToString() + " ");
                    int intCnt = 0;
                    // The affected-row count is not checked, so matching no rows is not treated as
                    // an error.
                    eRet = FK01.gcnnMain.RunSql(strSql.ToString(), ref intCnt);
                    switch (eRet)
                    {
                        case Com01Err.Ok:
                            break;
                        // A lock conflict and other failures get separate messages, and both
                        // return -255.
                        case Com01Err.LockErr:
                            PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。\r\n(大臣仕訳ワーク(売上))";
                            return returnCode;
                        default:
                            PO_ErrMsg = "大臣仕訳ワーク(売上)の更新に失敗しました。";
                            return returnCode;
                    }

                    // 正常終了
                    returnCode = 0;
                }
                catch (System.Exception ex)
                {
                    // Caught exceptions become a message naming this type and method.
                    var st = new System.Diagnostics.StackTrace();
                    var sf = st.GetFrame(0);
                    PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                }
                return returnCode;

            }


            /// <summary>
            /// WF24_SIWAKE_SIRテーブルの更新(金額・消費税額を指定の式で更新を行う)
            /// </summary>
            /// <param name="PI_TaxProcFl">(Input) 消費税処理区分</param>
            /// <param name="PI_ZeidenFl">(Input) 消費税伝票区分</param>
            /// <param name="PO_ErrMsg">(Output) エラー時のメッセージ</param>
            /// <returns>0...正常, -255...エラー</returns>
            private static int Update_WF24_SIWAKE_SIR(genmTaxProcFl PI_TaxProcFl, genmZeidenFl PI_ZeidenFl, string PI_KariGak_Sql, string PI_KariZei_Sql, string PI_KasiGak_Sql, string PI_KasiZei_Sql, ref string PO_ErrMsg)
            {
                // Same contract as the sales-table amount update: -255 unless the Ok branch is
                // reached.
                int returnCode = -255;

                try
                {
                    PO_ErrMsg = "";

                    Com01Err eRet;
                    string strSql = "";
                    // Same SQL shape and argument rules as the sales-table overload, run against
                    // the purchase work table. The four expressions are pasted in unquoted and
                    // must each be valid SQL.
                    strSql += "UPDATE WF24_SIWAKE_SIR ";
                    strSql += "SET ";
                    strSql += " KARI_GAK = " + PI_KariGak_Sql + ", ";
                    strSql += " KARI_ZEI = " + PI_KariZei_Sql + ", ";
                    strSql += " KASI_GAK = " + PI_KasiGak_Sql + ", ";
                    strSql += " KASI_ZEI = " + PI_KasiZei_Sql + " ";
                    strSql += "WHERE ";
                    // Rows are filtered by the integer values of both enums.
                    strSql += " TAX_PROC_FL = " + ((int)PI_TaxProcFl).ToString() + " AND ";
                    strSql += " ZEIDEN_FL = " + ((int)PI_ZeidenFl).ToString() + " ";
                    int intCnt = 0;
                    // The row count in intCnt is ignored, and only the status decides the result.
                    eRet = FK01.gcnnMain.RunSql(strSql, ref intCnt);
                    switch (eRet)
                    {
                        case Com01Err.Ok:
                            break;
                        // Lock conflicts and other failures name the purchase work table in their
                        // messages.
                        case Com01Err.LockErr:
                            PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。\r\n(大臣仕訳ワーク(仕入))";
                            return returnCode;
                        default:
                            PO_ErrMsg = "大臣仕訳ワーク(仕入)の更新に失敗しました。";
                            return returnCode;
                    }

                    // 正常終了
                    returnCode = 0;
                }
                catch (System.Exception ex)
                {
                    // Exceptions are reported with this type and method name and return -255.
                    var st = new System.Diagnostics.StackTrace();
                    var sf = st.GetFrame(0);
                    PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                }
                return returnCode;

            }


            /// <summary>
            /// WF24_SIWAKE_SIRテーブルの更新(借方消費税科目。カード利用分・現金支払分で更新を行う)
            /// </summary>
            /// <param name="PI_TaxProcFl">(Input) 消費税処理区分</param>
            /// <param name="PO_ErrMsg">(Output) エラー時のメッセージ</param>
            /// <returns>0...正常, -255...エラー</returns>
            private static int Update_WF24_SIWAKE_SIR(genmTaxProcFl PI_TaxProcFl, string PI_KariZeiKmk_Kake, string PI_KariZeiKmk_Cash, string PI_KariZeiKmk_Mae, ref string PO_ErrMsg)
            {
                // Failure is the default until the Ok branch is reached.
                int returnCode = -255;

                Com01Err eRet;
                System.Text.StringBuilder strSql = new System.Text.StringBuilder();

                try
                {
                    PO_ErrMsg = "";

                    strSql.Length = 0;
                    strSql.AppendLine("UPDATE WF24_SIWAKE_SIR ");
                    strSql.AppendLine("SET ");
                    // Sets the debit tax account instead of the credit one. GENKAKE_FL 2 picks the
                    // cash code, and any other value, including NULL, picks the card-use code.
                    strSql.AppendLine(" KARI_ZEI_KMK = ( ");
                    strSql.AppendLine("  CASE GENKAKE_FL ");
                    // Codes are quoted with single quotes doubled, and null becomes an empty
                    // string.
                    strSql.AppendLine("   WHEN " + 2.ToString() + " THEN '" + (PI_KariZeiKmk_Cash ?? "").Replace("'", "''") + "' ");
                    strSql.AppendLine("   ELSE '" + (PI_KariZeiKmk_Kake ?? "").Replace("'", "''") + "' ");
                    strSql.AppendLine("  END ");
                    strSql.AppendLine(" ), ");
                    // The debit tax auxiliary flag is reset to 0 together with the account.
                    strSql.AppendLine(" KARI_ZEI_HJO_FL = 0 ");
                    strSql.AppendLine("WHERE ");
                    strSql.AppendLine(" TAX_PROC_FL = " + ((int)PI_TaxProcFl).ToString() + " AND ");
                    // Restricted to ZEIDEN_FL 0 rows of the given tax class, as in the sales-table
                    // account overload.
                    strSql.AppendLine(" ZEIDEN_FL = " + 0.ToString() + " ");
                    int intCnt = 0;
                    // Only the status from RunSql decides success, and intCnt is not used.
                    eRet = FK01.gcnnMain.RunSql(strSql.ToString(), ref intCnt);
                    switch (eRet)
                    {
                        case Com01Err.Ok:
                            break;
                        // A lock conflict returns -255 with a busy message naming the purchase
                        // work table, and other failures return -255 with a general message.
                        case Com01Err.LockErr:
                            PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。\r\n(大臣仕訳ワーク(仕入))";
                            return returnCode;
                        default:
                            PO_ErrMsg = "大臣仕訳ワーク(仕入)の更新に失敗しました。";
                            return returnCode;
                    }

                    // 正常終了
                    returnCode = 0;
                }
                catch (System.Exception ex)
                {
                    // Exceptions become a message with this type and method name and return -255.
                    var st = new System.Diagnostics.StackTrace();
                    var sf = st.GetFrame(0);
                    PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                }
                return returnCode;

            }
        }
    }
