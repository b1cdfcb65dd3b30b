create table タブ (ID integer primary key autoincrement, タブ名称 text);
create table カテゴリ (ID integer primary key autoincrement, タブ名称 text, カテゴリ名称 text, 開始 integer, 終了 integer);
create table 用途 (タブ名称 text, カテゴリ名称 text, コード text, 用途名称 text);
create table データ (ID integer primary key autoincrement, 日付 text, タブ text, カテゴリ text, 用途 text, 金額 integer);
create table パラメータ (パラメータ text, 値 text);
create table データリスト (種別 integer, 年月 text, 積立予定 integer, 利用予定 integer);
