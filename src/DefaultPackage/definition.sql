-- The built-in configuration database (definition.mdb in default.igb), in its plainest working
-- form: the tables and columns that the program's SQL reads and writes, and seed rows for every
-- screen. Text compares without case, as Jet's does.
CREATE TABLE Purpose (ID INTEGER, Name TEXT COLLATE NOCASE, DisplayOrder INTEGER, DeleteFlag INTEGER);
CREATE TABLE DiagramType (ID INTEGER, Name TEXT COLLATE NOCASE);
CREATE TABLE Shape (ID INTEGER, Name TEXT COLLATE NOCASE, ListDispName TEXT COLLATE NOCASE, PurposeID INTEGER,
  DiagramTypeID INTEGER, ShapeTypeID INTEGER, DisplayOrder INTEGER, UniqueNo INTEGER, DeleteFlag INTEGER);
CREATE TABLE Item (ShapeID INTEGER, ID INTEGER, Genre INTEGER, ReferenceShapeID INTEGER, ReferenceItemID INTEGER,
  Type INTEGER, Name TEXT COLLATE NOCASE, DispName TEXT COLLATE NOCASE, Attribute TEXT COLLATE NOCASE,
  InputCondition TEXT COLLATE NOCASE, Format TEXT COLLATE NOCASE, Length INTEGER, CustomDataName TEXT COLLATE NOCASE,
  DisplayOrder INTEGER, ParentItemShapeID INTEGER, ParentItemID INTEGER, PositionX INTEGER, PositionY INTEGER,
  Width INTEGER, Height INTEGER, ImageName TEXT COLLATE NOCASE);
CREATE TABLE ItemList (ShapeID INTEGER, ItemID INTEGER, ID INTEGER, Code TEXT COLLATE NOCASE, Value TEXT COLLATE NOCASE,
  DispOrder INTEGER);
CREATE TABLE SubCode (Code TEXT COLLATE NOCASE, SubCode TEXT COLLATE NOCASE, Value TEXT COLLATE NOCASE,
  Value3 TEXT COLLATE NOCASE, Value4 TEXT COLLATE NOCASE, DisplayOrder INTEGER);
CREATE TABLE AdminControl (ShapeTypeID INTEGER, ItemName TEXT COLLATE NOCASE, ItemType INTEGER, CanEdit INTEGER,
  DisplayOrder INTEGER, CanEditNameOnly INTEGER, IsDictionaryButton INTEGER, NotEditable INTEGER, OrderEdit INTEGER);
CREATE TABLE ExcelFile (PurposeID INTEGER, DiagramTypeID INTEGER, Name TEXT COLLATE NOCASE);

INSERT INTO Purpose VALUES (1, '業務改善', 1, 0), (2, '内部統制', 2, 0), (3, '廃止した目的', 3, 1);
INSERT INTO DiagramType VALUES (1, '業務フロー図'), (2, '業務記述書');

-- Shape types: 1 document (Diagram), 2 process, 3 decision.
INSERT INTO Shape VALUES
  (1, 'Diagram', NULL, 1, 1, 1, 1, 1, 0),
  (2, 'Process', 'プロセス', 1, 1, 2, 2, 2, 0),
  (3, 'Decision', '判断', 1, 1, 3, 3, 3, 0),
  (4, 'Diagram', NULL, 2, 1, 1, 1, 4, 0),
  (5, 'Process', 'プロセス', 2, 1, 2, 2, 5, 0),
  (6, 'Diagram', NULL, 1, 2, 1, 1, 6, 0),
  (7, 'Terminal', '', 1, 1, 4, 4, 7, 0);

-- Items: ShapeID, ID, Genre, ReferenceShapeID, ReferenceItemID, Type, Name, DispName, Attribute,
-- InputCondition, Format, Length, CustomDataName, DisplayOrder, ParentItemShapeID, ParentItemID,
-- PositionX, PositionY, Width, Height, ImageName
INSERT INTO Item VALUES
  (1, 1, 1, 0, 0, 2, 'Title', '表題', 'Enable', '1', NULL, 50, 'bp_Title', 1, NULL, NULL, 10, 10, 200, 20, NULL),
  (1, 2, 1, 0, 0, 4, 'Regulation', '規程', 'Display', NULL, NULL, 20, 'bp_Regulation', 2, NULL, NULL, 10, 40, 200, 20, NULL),
  (1, 3, 1, 0, 0, 8, 'Frame', '基本情報', 'Display', NULL, NULL, NULL, NULL, 3, NULL, NULL, 5, 70, 300, 120, NULL),
  (1, 4, 1, 0, 0, 2, 'Owner', '作成者', 'Enable', '1 3', NULL, 30, 'bp_Owner', 1, 1, 3, 10, 80, 200, 20, NULL),
  (1, 5, 1, 0, 0, 2, 'Created', '作成日', 'Enable', '6', '2000/1/1~2099/12/31', 10, 'bp_Created', 2, 1, 3, 10, 110, 200, 20, NULL),
  (1, 6, 1, 0, 0, 7, 'DictButton', '辞書', 'Enable', NULL, NULL, NULL, NULL, 4, NULL, NULL, 220, 40, 40, 20, NULL),
  (1, 7, 1, 0, 0, 2, 'Secret', '非表示項目', 'Hide', NULL, NULL, 10, 'bp_Secret', 5, NULL, NULL, 0, 0, 10, 10, NULL),
  (1, 8, 1, 0, 0, 9, 'EXTITEM1', '拡張タブ1', 'Enable', NULL, NULL, NULL, NULL, 6, NULL, NULL, 0, 200, 300, 200, NULL),
  (1, 9, 1, 0, 0, 18, 'Genre1', '分類1', 'Enable', NULL, NULL, NULL, NULL, 1, 1, 8, 5, 210, 290, 180, NULL),
  (1, 10, 1, 0, 0, 10, 'ExtText', '拡張テキスト', 'Enable', '1', NULL, 40, 'bp_ExtText', 1, 1, 9, 10, 220, 200, 20, NULL),
  (1, 11, 1, 0, 0, 11, 'ExtMemo', '拡張メモ', 'Enable', NULL, NULL, 200, 'bp_ExtMemo', 2, 1, 9, 10, 250, 200, 40, NULL),
  (1, 12, 1, 0, 0, 12, 'ExtCombo', '拡張コンボ', 'Enable', NULL, NULL, 10, 'bp_ExtCombo', 3, 1, 9, 10, 300, 200, 20, NULL),
  (1, 13, 1, 0, 0, 13, 'ExtCheck', '拡張チェック', 'Enable', NULL, NULL, NULL, 'bp_ExtCheck', 4, 1, 9, 10, 330, 200, 20, NULL),
  (1, 14, 1, 0, 0, 14, 'ExtRadio', '拡張ラジオ', 'Enable', NULL, NULL, NULL, 'bp_ExtRadio', 5, 1, 9, 10, 360, 200, 20, NULL),
  (1, 15, 1, 0, 0, 22, 'ExtCheckText', '拡張チェック直', 'Enable', NULL, NULL, NULL, 'bp_ExtCheckText', 6, 1, 9, 220, 220, 60, 20, NULL),
  (1, 16, 1, 0, 0, 23, 'ExtRadioText', '拡張ラジオ直', 'Enable', NULL, NULL, NULL, 'bp_ExtRadioText', 7, 1, 9, 220, 250, 60, 20, NULL),
  (2, 1, 1, 1, 1, 2, 'Title', NULL, 'Enable', '1', NULL, 50, 'bp_Title', 1, NULL, NULL, 10, 10, 200, 20, NULL),
  (2, 2, 1, 0, 0, 15, 'ProcessInfo', 'プロセス情報', 'Display', NULL, NULL, NULL, NULL, 2, NULL, NULL, 10, 40, 200, 60, NULL),
  (2, 3, 1, 0, 0, 16, 'ProcessID', 'プロセスID', 'Enable', NULL, NULL, 10, 'bp_ProcessID', 1, 2, 2, 15, 50, 100, 20, NULL),
  (2, 4, 1, 0, 0, 17, 'ProcessName', 'プロセス名', 'Enable', NULL, NULL, 40, 'bp_ProcessName', 2, 2, 2, 15, 75, 180, 20, NULL),
  (3, 1, 1, 1, 1, 2, 'Title', '判断の表題', 'Enable', NULL, NULL, 50, 'bp_Title', 1, NULL, NULL, 10, 10, 200, 20, NULL),
  (3, 2, 1, 0, 0, 5, 'Result', '結果', 'Enable', NULL, NULL, NULL, 'bp_Result', 2, NULL, NULL, 10, 40, 200, 20, NULL),
  (4, 1, 1, 0, 0, 2, 'Title', '表題', 'Enable', '1', NULL, 50, 'bp_Title', 1, NULL, NULL, 10, 10, 200, 20, NULL),
  (5, 1, 1, 0, 0, 3, 'Risk', 'リスク', 'Enable', NULL, NULL, 20, 'bp_Risk', 1, NULL, NULL, 10, 10, 200, 60, NULL),
  (5, 2, 1, 0, 0, 6, 'Control', '統制', 'Enable', NULL, NULL, NULL, 'bp_Control', 2, NULL, NULL, 10, 80, 200, 20, NULL),
  (5, 3, 1, 4, 1, 2, 'Title', '統制の表題', 'Enable', NULL, NULL, 50, 'bp_Title', 1, 5, 2, 15, 100, 180, 20, NULL),
  (6, 1, 1, 0, 0, 20, 'Description', '記述', 'Enable', NULL, NULL, 400, 'bp_Description', 1, NULL, NULL, 10, 10, 300, 100, NULL),
  (6, 2, 1, 0, 0, 19, 'Department', '部署', 'Enable', NULL, NULL, 20, 'bp_Department1', 2, NULL, NULL, 10, 120, 200, 20, NULL),
  (7, 1, 1, 0, 0, 2, 'Title', '端子の表題', 'Enable', NULL, NULL, 50, 'bp_Title', 1, NULL, NULL, 10, 10, 200, 20, NULL),
  (0, 901, 1, 0, 0, 3, 'Regulations', '規程', NULL, NULL, NULL, NULL, NULL, 1, NULL, NULL, NULL, NULL, NULL, NULL, NULL),
  (0, 902, 1, 0, 0, 3, 'Document', '文書', NULL, NULL, NULL, NULL, NULL, 2, NULL, NULL, NULL, NULL, NULL, NULL, NULL),
  (0, 903, 1, 0, 0, 3, 'SystemName', 'システム名', NULL, NULL, NULL, NULL, NULL, 3, NULL, NULL, NULL, NULL, NULL, NULL, NULL);

INSERT INTO ItemList VALUES
  (1, 2, 1, NULL, '就業規則', 1), (1, 2, 2, NULL, '経理規程', 2),
  (1, 12, 1, NULL, '高', 1), (1, 12, 2, NULL, '中', 2), (1, 12, 3, NULL, '低', 3),
  (1, 13, 1, NULL, '確認済', 1), (1, 14, 1, NULL, '有', 1), (1, 14, 2, NULL, '無', 2),
  (3, 2, 1, NULL, 'Yes', 1), (3, 2, 2, NULL, 'No', 2),
  (5, 1, 1, NULL, '不正', 1), (5, 1, 2, NULL, '誤謬', 2), (5, 2, 1, NULL, '実施', 1),
  (6, 2, 1, NULL, '総務部', 1), (6, 2, 2, NULL, '経理部', 2),
  (0, 901, 1, NULL, '就業規則', 1), (0, 901, 2, NULL, '経理規程', 2),
  (0, 902, 1, NULL, '業務マニュアル', 1),
  (0, 903, 1, NULL, '会計システム', 1), (0, 903, 2, NULL, '人事システム', 2);

-- AdminControl: ShapeTypeID, ItemName, ItemType, CanEdit (-1 is Jet's True), DisplayOrder,
-- CanEditNameOnly, IsDictionaryButton, NotEditable, OrderEdit
INSERT INTO AdminControl VALUES
  (1, 'Title', 2, -1, 1, 0, 0, 0, -1),
  (1, 'Regulation', 4, -1, 2, 0, 0, -1, -1),
  (1, 'Frame', 8, -1, 3, -1, 0, 0, -1),
  (1, 'DictButton', 7, -1, 4, 0, -1, 0, 0),
  (1, 'Secret', 2, 0, 5, 0, 0, 0, 0),
  (1, 'ExtItem', 10, -1, 7, 0, 0, 0, -1),
  (1, 'ExtClassification', 18, -1, 6, 0, 0, 0, -1);

INSERT INTO SubCode VALUES
  ('Type', '1', 'ラベル', NULL, NULL, 1), ('Type', '2', '単一行テキスト', NULL, NULL, 2),
  ('Type', '3', 'リストボックス', NULL, NULL, 3), ('Type', '4', 'コンボボックス', NULL, NULL, 4),
  ('Type', '5', 'ラジオボタン', NULL, NULL, 5), ('Type', '6', 'チェックボックス', NULL, NULL, 6),
  ('Type', '7', 'コマンドボタン', NULL, NULL, 7), ('Type', '8', 'フレーム', NULL, NULL, 8),
  ('Type', '9', 'ページ', NULL, NULL, 9), ('Type', '10', '拡張項目テキスト', NULL, NULL, 10),
  ('Type', '11', '拡張項目複数行テキスト', NULL, NULL, 11), ('Type', '12', '拡張項目コンボボックス', NULL, NULL, 12),
  ('Type', '13', '拡張項目チェックボックス', NULL, NULL, 13), ('Type', '14', '拡張項目ラジオボタン', NULL, NULL, 14),
  ('Type', '15', 'プロセス情報', NULL, NULL, 15), ('Type', '16', 'プロセス情報(ID)', NULL, NULL, 16),
  ('Type', '17', 'プロセス情報（名称）', NULL, NULL, 17), ('Type', '18', '拡張項目分類', NULL, NULL, 18),
  ('Type', '19', 'ドロップダウンリスト', NULL, NULL, 19), ('Type', '20', '複数行テキスト', NULL, NULL, 20),
  ('Type', '21', 'リストボックス（単）', NULL, NULL, 21), ('Type', '22', '拡張項目チェック（直）', NULL, NULL, 22),
  ('Type', '23', '拡張項目ラジオ（直）', NULL, NULL, 23),
  ('InputCondition', '1', '入力必須', NULL, NULL, 1), ('InputCondition', '2', '数値', NULL, NULL, 2),
  ('InputCondition', '3', '登録時重複除外', NULL, NULL, 3), ('InputCondition', '4', '英数字', NULL, NULL, 4),
  ('InputCondition', '5', '数値入力エラー', NULL, NULL, 5), ('InputCondition', '6', '日付入力エラー', NULL, NULL, 6),
  ('InputCondition', '7', '英数字記号', NULL, NULL, 7),
  ('LOCALIZE', '1020', 'ProductVersion', '1.3.0', '(Build : 2013/03/01)', 1);

INSERT INTO ExcelFile VALUES
  (1, 1, '業務フロー帳票.xls'), (1, 1, '業務フロー一覧.xls'), (1, 2, '業務記述書.xls'), (2, 1, '統制一覧.xls');
