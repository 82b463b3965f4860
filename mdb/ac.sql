-- The work database template. The build turns it into ac.mdb (a SQLite file) with sqlite3.
-- The analysis tables stay empty: the analysis engine fills them. The rule tables ship here.

-- Analysis tables (filled by the engine)
CREATE TABLE MdbProperty (Property_name TEXT NOT NULL DEFAULT '', Value TEXT NOT NULL DEFAULT '');
CREATE TABLE Form (Form_Name TEXT NOT NULL DEFAULT '', Form_Width INTEGER NOT NULL DEFAULT 0,
  Form_Heder_Height INTEGER NOT NULL DEFAULT 0, Form_Detail_Height INTEGER NOT NULL DEFAULT 0,
  Form_Footer_Height INTEGER NOT NULL DEFAULT 0, Form_Heder_Color INTEGER NOT NULL DEFAULT 0,
  Form_Detail_Color INTEGER NOT NULL DEFAULT 0, Form_Footer_Color INTEGER NOT NULL DEFAULT 0,
  BitMap_FileName TEXT);
CREATE TABLE FormProperty (Form_Name TEXT NOT NULL DEFAULT '', vSection INTEGER NOT NULL DEFAULT 0,
  Property_name TEXT NOT NULL DEFAULT '', Value TEXT NOT NULL DEFAULT '');
CREATE TABLE Control (Form_Name TEXT NOT NULL DEFAULT '', Control_Name TEXT NOT NULL DEFAULT '',
  ControlType INTEGER NOT NULL DEFAULT 0, vSection INTEGER NOT NULL DEFAULT 0,
  Number INTEGER NOT NULL DEFAULT 0, PageIndex INTEGER NOT NULL DEFAULT 0,
  Left INTEGER NOT NULL DEFAULT 0, Top INTEGER NOT NULL DEFAULT 0,
  Width INTEGER NOT NULL DEFAULT 0, Height INTEGER NOT NULL DEFAULT 0, BitMap_FileName TEXT);
CREATE TABLE ControlProperty (Form_Name TEXT NOT NULL DEFAULT '', Control_Name TEXT NOT NULL DEFAULT '',
  Property_name TEXT NOT NULL DEFAULT '', Value TEXT NOT NULL DEFAULT '');
CREATE TABLE ControlDepth (Form_Name TEXT NOT NULL DEFAULT '', Control_Name TEXT NOT NULL DEFAULT '',
  Child_Control_name TEXT NOT NULL DEFAULT '');
CREATE TABLE FormSource (Form_Name TEXT NOT NULL DEFAULT '', Source TEXT NOT NULL DEFAULT '');
CREATE TABLE EventProcedure (Form_Name TEXT NOT NULL DEFAULT '', Procedure_Name TEXT NOT NULL DEFAULT '',
  Control_Name TEXT NOT NULL DEFAULT '', Event_Name TEXT NOT NULL DEFAULT '');
CREATE TABLE ModuleSource (Module_Name TEXT NOT NULL DEFAULT '', Source TEXT NOT NULL DEFAULT '');
CREATE TABLE Report (Report_Name TEXT NOT NULL DEFAULT '', Report_Width INTEGER NOT NULL DEFAULT 0,
  Report_Heder_Height INTEGER NOT NULL DEFAULT 0, Report_PageHeder_Height INTEGER NOT NULL DEFAULT 0,
  Report_Detail_Height INTEGER NOT NULL DEFAULT 0, Report_PageFooter_Height INTEGER NOT NULL DEFAULT 0,
  Report_Footer_Height INTEGER NOT NULL DEFAULT 0, Report_Orientation INTEGER NOT NULL DEFAULT 0,
  Report_PaperSize INTEGER NOT NULL DEFAULT 0, Report_LeftMargin INTEGER NOT NULL DEFAULT 0,
  Report_TopMargin INTEGER NOT NULL DEFAULT 0, Report_RightMargin INTEGER NOT NULL DEFAULT 0,
  Report_BottomMargin INTEGER NOT NULL DEFAULT 0);
CREATE TABLE ReportProperty (Report_Name TEXT NOT NULL DEFAULT '', vSection INTEGER NOT NULL DEFAULT 0,
  Property_name TEXT NOT NULL DEFAULT '', Value TEXT NOT NULL DEFAULT '');
CREATE TABLE ReportControl (Report_Name TEXT NOT NULL DEFAULT '', Control_Name TEXT NOT NULL DEFAULT '',
  ControlType INTEGER NOT NULL DEFAULT 0, vSection INTEGER NOT NULL DEFAULT 0,
  Left INTEGER NOT NULL DEFAULT 0, Top INTEGER NOT NULL DEFAULT 0,
  Width INTEGER NOT NULL DEFAULT 0, Height INTEGER NOT NULL DEFAULT 0, BitMap_FileName TEXT);
CREATE TABLE ReportControlProperty (Report_Name TEXT NOT NULL DEFAULT '', Control_Name TEXT NOT NULL DEFAULT '',
  Property_name TEXT NOT NULL DEFAULT '', Value TEXT NOT NULL DEFAULT '');
CREATE TABLE ReportGroup (Report_Name TEXT NOT NULL DEFAULT '', GroupNum INTEGER NOT NULL DEFAULT 0,
  ControlSource TEXT NOT NULL DEFAULT '', GroupOn INTEGER NOT NULL DEFAULT 0,
  SortOrder TEXT NOT NULL DEFAULT 'False', GroupHeader TEXT NOT NULL DEFAULT 'False',
  GroupFooter TEXT NOT NULL DEFAULT 'False');

-- Rule tables (shipped)
CREATE TABLE TranslateControle (ControlType INTEGER NOT NULL DEFAULT 0, TranslateType INTEGER NOT NULL DEFAULT 0,
  NewClassName TEXT NOT NULL DEFAULT '', SortNO INTEGER NOT NULL DEFAULT 0);
CREATE TABLE TranslateProperty (ControlType INTEGER NOT NULL DEFAULT 0, Property_name TEXT NOT NULL DEFAULT '',
  TranslateType INTEGER NOT NULL DEFAULT 0, NewPropertyName TEXT NOT NULL DEFAULT '',
  vbVarType INTEGER NOT NULL DEFAULT 0);
CREATE TABLE TranslateEvent (Event_Name TEXT NOT NULL DEFAULT '', NewString TEXT NOT NULL DEFAULT '',
  ExchangeSoruce TEXT NOT NULL DEFAULT '');
CREATE TABLE ExcangeSoruse (OldWord TEXT NOT NULL DEFAULT '', NewWord TEXT, SourceType TEXT NOT NULL DEFAULT '');
CREATE TABLE SourceCommentOut (CommentSource TEXT NOT NULL DEFAULT '');

-- Access control types and the Windows Forms classes they become
INSERT INTO TranslateControle VALUES (123, 0, 'System.Windows.Forms.TabControl', 1);
INSERT INTO TranslateControle VALUES (124, 0, 'System.Windows.Forms.TabPage', 2);
INSERT INTO TranslateControle VALUES (107, 0, 'System.Windows.Forms.GroupBox', 3);
INSERT INTO TranslateControle VALUES (100, 0, 'System.Windows.Forms.Label', 10);
INSERT INTO TranslateControle VALUES (101, 0, 'System.Windows.Forms.Label', 11);
INSERT INTO TranslateControle VALUES (103, 0, 'System.Windows.Forms.PictureBox', 12);
INSERT INTO TranslateControle VALUES (104, 0, 'System.Windows.Forms.Button', 13);
INSERT INTO TranslateControle VALUES (105, 0, 'System.Windows.Forms.RadioButton', 14);
INSERT INTO TranslateControle VALUES (106, 0, 'System.Windows.Forms.CheckBox', 15);
INSERT INTO TranslateControle VALUES (109, 0, 'System.Windows.Forms.TextBox', 16);
INSERT INTO TranslateControle VALUES (110, 0, 'System.Windows.Forms.ListBox', 17);
INSERT INTO TranslateControle VALUES (111, 0, 'System.Windows.Forms.ComboBox', 18);
INSERT INTO TranslateControle VALUES (122, 0, 'System.Windows.Forms.CheckBox', 19);

-- Access properties the converter does not write itself (vbVarType 2/3 number, 8 text, 11 Boolean)
INSERT INTO TranslateProperty VALUES (0, 'Caption', 0, 'Text', 8);
INSERT INTO TranslateProperty VALUES (100, 'Caption', 0, 'Text', 8);
INSERT INTO TranslateProperty VALUES (105, 'Caption', 0, 'Text', 8);
INSERT INTO TranslateProperty VALUES (106, 'Caption', 0, 'Text', 8);
INSERT INTO TranslateProperty VALUES (107, 'Caption', 0, 'Text', 8);
INSERT INTO TranslateProperty VALUES (122, 'Caption', 0, 'Text', 8);
INSERT INTO TranslateProperty SELECT ControlType, 'Visible', 0, 'Visible', 11 FROM TranslateControle;
INSERT INTO TranslateProperty SELECT ControlType, 'Enabled', 0, 'Enabled', 11 FROM TranslateControle WHERE ControlType NOT IN (100, 101, 103);
INSERT INTO TranslateProperty SELECT ControlType, 'TabIndex', 0, 'TabIndex', 3 FROM TranslateControle WHERE ControlType NOT IN (100, 101, 103);

-- Event procedures: the header after the procedure name
INSERT INTO TranslateEvent VALUES ('OnLoad', '(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles @@ControlName@@.Load', '');
INSERT INTO TranslateEvent VALUES ('OnClick', '(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles @@ControlName@@.Click', '');
INSERT INTO TranslateEvent VALUES ('OnDblClick', '(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles @@ControlName@@.DoubleClick', '');
INSERT INTO TranslateEvent VALUES ('OnEnter', '(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles @@ControlName@@.Enter', '');
INSERT INTO TranslateEvent VALUES ('OnExit', '(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles @@ControlName@@.Leave', '');
INSERT INTO TranslateEvent VALUES ('OnGotFocus', '(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles @@ControlName@@.GotFocus', '');
INSERT INTO TranslateEvent VALUES ('OnLostFocus', '(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles @@ControlName@@.LostFocus', '');
INSERT INTO TranslateEvent VALUES ('OnChange', '(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles @@ControlName@@.TextChanged', '');
INSERT INTO TranslateEvent VALUES ('AfterUpdate', '(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles @@ControlName@@.Validated', '');
INSERT INTO TranslateEvent VALUES ('BeforeUpdate', '(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles @@ControlName@@.Validating', 'Cancel = True/e.Cancel = True');
INSERT INTO TranslateEvent VALUES ('OnUnload', '(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles @@ControlName@@.Closing', 'Cancel = True/e.Cancel = True');
INSERT INTO TranslateEvent VALUES ('OnClose', '(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles @@ControlName@@.Closed', '');
INSERT INTO TranslateEvent VALUES ('OnKeyDown', '(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles @@ControlName@@.KeyDown', 'KeyCode/e.KeyCode');

-- Word exchanges: SourceType 1 declarations, 2 logic; %n captures a word
INSERT INTO ExcangeSoruse VALUES ('Variant', 'Object', '1');
INSERT INTO ExcangeSoruse VALUES ('Currency', 'Decimal', '1');
INSERT INTO ExcangeSoruse VALUES ('Err', 'Err.Number', '2');
INSERT INTO ExcangeSoruse VALUES ('Debug.Print %0', 'System.Diagnostics.Debug.WriteLine(%0)', '2');
INSERT INTO ExcangeSoruse VALUES ('vbNullString', NULL, '2');

-- Lines that become comments
INSERT INTO SourceCommentOut VALUES ('Option Compare Database');
INSERT INTO SourceCommentOut VALUES ('Option Explicit');

-- Views the converter reads
CREATE VIEW Q_Control AS SELECT c.*, t.TranslateType, t.NewClassName, t.SortNO
  FROM Control c INNER JOIN TranslateControle t ON t.ControlType = c.ControlType;
CREATE VIEW Q_ControlProperty AS SELECT p.Form_Name, p.Control_Name, p.Property_name, p.Value,
  c.ControlType, t.TranslateType, t.NewPropertyName, t.vbVarType
  FROM ControlProperty p INNER JOIN Control c ON c.Form_Name = p.Form_Name AND c.Control_Name = p.Control_Name
  INNER JOIN TranslateProperty t ON t.ControlType = c.ControlType AND t.Property_name = p.Property_name;
CREATE VIEW Q_FormProperty AS SELECT p.Form_Name, p.vSection, p.Property_name, p.Value,
  t.TranslateType, t.NewPropertyName, t.vbVarType
  FROM FormProperty p INNER JOIN TranslateProperty t ON t.ControlType = 0 AND t.Property_name = p.Property_name;
CREATE VIEW Q_ControlDepth AS SELECT d.Form_Name, d.Control_Name, d.Child_Control_name, c.PageIndex,
  t.SortNO AS SortNo, t.TranslateType
  FROM ControlDepth d INNER JOIN Control c ON c.Form_Name = d.Form_Name AND c.Control_Name = d.Child_Control_name
  INNER JOIN TranslateControle t ON t.ControlType = c.ControlType;
CREATE VIEW Q_EventProcedure AS SELECT e.Form_Name, e.Procedure_Name, e.Control_Name, e.Event_Name,
  t.NewString, t.ExchangeSoruce
  FROM EventProcedure e INNER JOIN TranslateEvent t ON t.Event_Name = e.Event_Name;
