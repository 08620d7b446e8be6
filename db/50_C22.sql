-- db/50_C22.sql
-- C22 伝票データインポート: the main form's Load reads the tax categories (FK14_SetKazeiInfo) and stops with
-- "課税区分マスタのデータが空です" when M01_KAZEI_HD has no row; no program of the suite enters M01_KAZEI.
-- Start rows: 001 課税 10% (施行 2019/10/01), 000 非課税. (D11/D31/D53 make the same check.)
INSERT INTO M01_KAZEI_HD (KAZEI, HUKBN, KAZEI_NM, KAZEI_RM, SIKBN, SIYO_KBN, ZEIBUN, ZEIRIT_KBN, INPMAN)
VALUES
('001', 1, N'課税10%', N'課10', 1, 1, 1, '01', '9999'),
('000', 0, N'非課税', N'非', 0, 1, 1, '00', '9999')
GO
INSERT INTO M01_KAZEI_BD (END_YMD, KAZEI, SEKOU, TIHOURT, ZEIRIT, INPMAN)
VALUES
('99991231', '001', '20191001', 0, 10, '9999'),
('99991231', '000', '20000101', 0, 0, '9999')
GO
