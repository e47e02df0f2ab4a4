-- MT1251 セットマスター一覧表: テーブル定義と、各処理が使うメッセージ
SET client_min_messages = warning;
DROP TABLE IF EXISTS MSG, SYSTM, SNAME, TENPO, BUMON, SIIRE, MAKER, TANTO, SYOHN, SETMF, ZAIKOTR, TANAKAN_WK;

-- メッセージ (番号, 文言)
CREATE TABLE MSG (NO integer PRIMARY KEY, MSG varchar(200) NOT NULL);
-- システムマスター (会社, 期首月, 締日)
CREATE TABLE SYSTM (KAISYA integer PRIMARY KEY, HAJIME integer NOT NULL, SIME integer NOT NULL);
-- その他名称 (会社, メインキー, サブキー, 名称, 値1)
CREATE TABLE SNAME (KAISYA integer, MAIN integer, SUB bigint, NM varchar(40) NOT NULL DEFAULT '',
                    VALUE1 numeric(15,2) NOT NULL DEFAULT 0, PRIMARY KEY (KAISYA, MAIN, SUB));
-- 店舗・部門・仕入先・メーカー・担当者 (会社, コード, 名称)
CREATE TABLE TENPO (KAISYA integer, CD integer, NM varchar(40) NOT NULL, PRIMARY KEY (KAISYA, CD));
CREATE TABLE BUMON (KAISYA integer, CD integer, NM varchar(40) NOT NULL, PRIMARY KEY (KAISYA, CD));
CREATE TABLE SIIRE (KAISYA integer, CD integer, NM varchar(40) NOT NULL, PRIMARY KEY (KAISYA, CD));
CREATE TABLE MAKER (KAISYA integer, CD integer, NM varchar(40) NOT NULL, PRIMARY KEY (KAISYA, CD));
CREATE TABLE TANTO (KAISYA integer, CD integer, NM varchar(40) NOT NULL, PRIMARY KEY (KAISYA, CD));
-- 商品マスター (会社, 店舗, 商品, 名称, 部門, 仕入先, メーカー, 原価, 原価税込, 売価, 売価税込)
CREATE TABLE SYOHN (KAISYA integer, TENPO integer, CD bigint, NM varchar(60) NOT NULL,
                    BUMON integer NOT NULL DEFAULT 0, SIIRE integer NOT NULL DEFAULT 0, MAKER integer NOT NULL DEFAULT 0,
                    DKIN numeric(12,2) NOT NULL DEFAULT 0, DKINS numeric(12,2) NOT NULL DEFAULT 0,
                    UKIN numeric(12,2) NOT NULL DEFAULT 0, UKINS numeric(12,2) NOT NULL DEFAULT 0,
                    PRIMARY KEY (KAISYA, TENPO, CD));
-- セットマスター (会社, 店舗, 親商品, 行, 子商品, 数量)
CREATE TABLE SETMF (KAISYA integer, TENPO integer, OYA bigint, GYO integer, KO bigint NOT NULL, KOSU integer NOT NULL,
                    PRIMARY KEY (KAISYA, TENPO, OYA, GYO));
-- 在庫移動 (会社, 店舗, 商品, 日付 yyyyMMdd, 種別, 数量)
CREATE TABLE ZAIKOTR (KAISYA integer NOT NULL, TENPO integer NOT NULL, SYOHN bigint NOT NULL, HIDUKE integer NOT NULL,
                      SYUBETU integer NOT NULL, KOSU numeric(12,2) NOT NULL);
CREATE INDEX ZAIKOTR_IX ON ZAIKOTR (KAISYA, TENPO, SYOHN, HIDUKE);
-- 端末ごとの在庫取得対象 (会社, 端末の店舗, 端末, 店舗, 商品)
CREATE TABLE TANAKAN_WK (KAISYA integer, TTENPO integer, TNMTNO integer, TENPO integer, SYOHN bigint,
                         PRIMARY KEY (KAISYA, TTENPO, TNMTNO, TENPO, SYOHN));

INSERT INTO MSG VALUES
 (15, '該当するデータがありません。'),
 (17, '入力に誤りがあります。入力内容を確認してください。'),
 (20, 'ファイルの書出しでエラーが発生しました。'),
 (21, 'ＣＳＶ書出しを中止しました。'),
 (22, '書出しを中止しました。'),
 (23, 'ファイルは上書きしません。ＰＤＦ書出しを中止しました。'),
 (24, '印刷中です。しばらくお待ちください。'),
 (25, '印刷が終了しました。'),
 (26, 'ＣＳＶ書出し中です。'),
 (27, 'ＣＳＶ書出しが終了しました。'),
 (28, 'ＰＤＦの書出し先を指定してください。'),
 (29, 'ＰＤＦ書出し中です。'),
 (90, '画面定義ファイルに誤りがあります。起動できません。');
