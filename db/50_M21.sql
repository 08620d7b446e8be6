-- M21 補助分類登録: columns its masters need that 01_tables.sql lacks.
-- FRM_M21_001 shows 登録日/更新日/入力者 for every master it edits, treats a row with an empty 登録日 as a new row,
-- and updates only when the row's update counter (CNTER) is unchanged, so these masters take the same
-- TRK_YMD / MNT_YMD / INPMAN / CNTER columns as the other 分類 masters (M31_TOKSK_BNR, M41_SIRSK_BNR, M51_HIN_BNR).
ALTER TABLE M07_MIT_TEKIYO ADD
    TRK_YMD datetime NOT NULL DEFAULT GETDATE(),
    MNT_YMD datetime NOT NULL DEFAULT GETDATE(),
    INPMAN  varchar(4) NOT NULL DEFAULT '',
    CNTER   int NOT NULL DEFAULT 0
GO
ALTER TABLE M08_TEKIYOU ADD
    TRK_YMD datetime NOT NULL DEFAULT GETDATE(),
    MNT_YMD datetime NOT NULL DEFAULT GETDATE(),
    INPMAN  varchar(4) NOT NULL DEFAULT '',
    CNTER   int NOT NULL DEFAULT 0
GO
ALTER TABLE M21_TANI ADD
    TRK_YMD datetime NOT NULL DEFAULT GETDATE(),
    MNT_YMD datetime NOT NULL DEFAULT GETDATE(),
    INPMAN  varchar(4) NOT NULL DEFAULT '',
    CNTER   int NOT NULL DEFAULT 0
GO
ALTER TABLE M22_KEISYO ADD
    TRK_YMD datetime NOT NULL DEFAULT GETDATE(),
    MNT_YMD datetime NOT NULL DEFAULT GETDATE(),
    INPMAN  varchar(4) NOT NULL DEFAULT '',
    CNTER   int NOT NULL DEFAULT 0
GO
ALTER TABLE M27_TIKU ADD
    TRK_YMD datetime NOT NULL DEFAULT GETDATE(),
    MNT_YMD datetime NOT NULL DEFAULT GETDATE(),
    INPMAN  varchar(4) NOT NULL DEFAULT ''
GO
ALTER TABLE M49_SOUKO_BNR ADD
    TRK_YMD datetime NOT NULL DEFAULT GETDATE(),
    MNT_YMD datetime NOT NULL DEFAULT GETDATE(),
    INPMAN  varchar(4) NOT NULL DEFAULT '',
    CNTER   int NOT NULL DEFAULT 0
GO
