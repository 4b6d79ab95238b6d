-- The tables of B_db\B8ProDB.mdb that DBPro uses, in SQLite's plainest form.
CREATE TABLE 送信済みリスト (
  顧客番号 INTEGER, 顧客コード TEXT, 氏名 TEXT, 物件番号 INTEGER, 希望番号 INTEGER, 物件種別 INTEGER,
  種目 TEXT, 物件名 TEXT, 住所 TEXT, 面積 REAL, 建物面積 REAL, 価格 REAL, 業者名 TEXT, 業者Tel TEXT,
  特色 TEXT, ランク TEXT, 案内 BOOLEAN, 帯送信 TEXT, 図面送信 TEXT, 間取送信 TEXT, 写真送信 TEXT,
  原紙送信 TEXT, 地図送信 TEXT, 物件コード TEXT, 成約済送信 BOOLEAN, 売止め送信 BOOLEAN,
  商談中送信 BOOLEAN, 小学校区 TEXT, 中学校区 TEXT, 和暦築年月 TEXT, 西暦築年月 TEXT, オーナー名 TEXT,
  オーナーTel TEXT, 評価点 REAL, 現状・予想 TEXT, 利回り REAL, 勤務先 TEXT, 部署名 TEXT,
  価格変更送信回数 INTEGER, 価格変更Flg BOOLEAN
);
CREATE TABLE 顧客マスタ (
  顧客番号 INTEGER PRIMARY KEY, 氏名 TEXT, Email TEXT, Email2 TEXT, Email3 TEXT, 携帯送信 BOOLEAN,
  携帯Email TEXT, 勤務先 TEXT, 部署名 TEXT, 役職 TEXT, 担当者 TEXT, Email送信 BOOLEAN,
  Email送信2 BOOLEAN, Email送信3 BOOLEAN, 携帯Email2 TEXT, 携帯Email3 TEXT, 携帯送信2 BOOLEAN,
  携帯送信3 BOOLEAN, 接客履歴 TEXT, 最終メール送信日 TEXT, 最終帯送信日 TEXT, 最終図面送信日 TEXT,
  最終原紙送信日 TEXT, 最終間取送信日 TEXT, 最終写真送信日 TEXT, 最終地図送信日 TEXT
);
CREATE TABLE ルールマスタ (
  ルールNo INTEGER PRIMARY KEY, ルール名 TEXT, 種別 INTEGER, 指定時間 TEXT, メモ TEXT, 対象SQL TEXT,
  固定条件 TEXT, アクションNo INTEGER
);
CREATE TABLE スケジュールマスタ (
  顧客番号 INTEGER, ルールNo INTEGER, スケジュールNo INTEGER, スケジュール名 TEXT, 予定日 TEXT,
  対応日 TEXT, 指定時間 TEXT, アクションNo INTEGER, メモ TEXT, 送信物件番号 TEXT
);
