-- 部門マスタ出力処理のテーブル（ANSI の型のみ：Oracle・PostgreSQL 共通）

-- 部門マスタ
CREATE TABLE BUMON (
    KAISYA      NUMERIC(4)   NOT NULL,
    CD          NUMERIC(4)   NOT NULL,
    NM          VARCHAR(40),
    KANA        VARCHAR(40),
    GRUP        NUMERIC(4),
    BKUBN1      NUMERIC(1),
    BKUBN2      NUMERIC(1),
    ZKUBN       NUMERIC(1),
    MKUBN       NUMERIC(1),
    GENKARITU   NUMERIC(5,2),
    IKUBN       NUMERIC(1),
    SYOKA       NUMERIC(1),
    ISIIRE      NUMERIC(6),
    KRRKI       NUMERIC(1),
    KYKF        NUMERIC(1),
    PBAISU      NUMERIC(2),
    URITAX      NUMERIC(1),
    SIRTAX      NUMERIC(1),
    TAXNO       NUMERIC(2),
    TAXNO2      NUMERIC(2),
    TAXNO_D     NUMERIC(2),
    NBRITU      NUMERIC(5,2),
    NBSDATE     NUMERIC(8),
    NBEDATE     NUMERIC(8),
    NKUBN1      NUMERIC(1),
    NKUBN2      NUMERIC(1),
    ZONE        NUMERIC(3),
    SIZEKUBN    NUMERIC(3),
    HINKUBN     NUMERIC(3),
    MENKUBN     NUMERIC(1),
    BUDUMI_P    NUMERIC(5,2),
    BUDUMI_KIN  NUMERIC(9),
    POSBUMON    NUMERIC(4),
    PRIMARY KEY (KAISYA, CD)
);

-- 分類マスタ
CREATE TABLE BUNRI (
    KAISYA      NUMERIC(4)   NOT NULL,
    CD          NUMERIC(4)   NOT NULL,
    NM          VARCHAR(40),
    PRIMARY KEY (KAISYA, CD)
);

-- その他名称マスタ（MAIN 999 / SUB 319 の VALUE1 = 1：免税区分あり）
CREATE TABLE SNAME (
    KAISYA      NUMERIC(4)   NOT NULL,
    MAIN        NUMERIC(4)   NOT NULL,
    SUB         NUMERIC(9)   NOT NULL,
    VALUE1      NUMERIC(15,4),
    PRIMARY KEY (KAISYA, MAIN, SUB)
);
