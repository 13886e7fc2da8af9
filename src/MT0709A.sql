-- MT0709A 棚卸明細リストのテーブル
CREATE TABLE MT0707 (                 -- 棚卸明細
    SEQ     INTEGER PRIMARY KEY,
    TENPO   INTEGER NOT NULL,         -- 店舗
    SDATE   INTEGER NOT NULL,         -- 棚卸日付 yyyymmdd
    DENP    INTEGER NOT NULL,         -- 伝票番号
    GYO     INTEGER NOT NULL,         -- 行
    TANA    INTEGER NOT NULL,         -- 棚番
    HTNO    INTEGER NOT NULL,         -- HT番号
    JAN     BIGINT  NOT NULL,
    BUMON   INTEGER NOT NULL,         -- 部門
    MAKER   INTEGER NOT NULL,         -- メーカー
    KOSU    NUMERIC(9,2),             -- 数量
    DKIN    INTEGER,                  -- 原単価
    DKEI    INTEGER,                  -- 原価金額
    UKIN    INTEGER,                  -- 売単価
    UKEI    INTEGER,                  -- 売価金額
    SKUBN   INTEGER NOT NULL,         -- 入力区分 0:伝票 1:HT 2:棚卸記入表
    TNAERR  INTEGER NOT NULL,         -- 棚卸エラー 0:なし 1:商品なし 2:店舗なし
    TANTO   INTEGER                   -- 担当者
);

CREATE TABLE MTENPO (                 -- 店舗マスタ
    TENPO   INTEGER PRIMARY KEY,
    TENPONM VARCHAR(40) NOT NULL
);

CREATE TABLE MSYOHN (                 -- 商品マスタ
    KAISYA  INTEGER NOT NULL,
    TENPO   INTEGER NOT NULL,
    JAN     BIGINT  NOT NULL,
    SYOHNNM VARCHAR(60) NOT NULL,
    EOSCD   BIGINT  NOT NULL DEFAULT 0,
    PRIMARY KEY (KAISYA, TENPO, JAN)
);

CREATE TABLE MMSG (                   -- メッセージマスタ
    MSGNO   INTEGER PRIMARY KEY,
    MSG     VARCHAR(200) NOT NULL
);

CREATE TABLE PRINTLOG (               -- 印刷ログ
    SEQ       SERIAL PRIMARY KEY,
    PGMID     VARCHAR(20) NOT NULL,
    PRINTDATE TIMESTAMP NOT NULL
);

INSERT INTO MMSG (MSGNO, MSG) VALUES (87, '商品マスタに登録されていません');
