-- A work database as the analysis engine fills it, for the Access file Sales.mdb in @@DATA@@:
-- Customers, a form bound to the Customers table, and Orders, an unbound form; one module.
INSERT INTO MdbProperty VALUES ('MdbFileName', 'Sales.mdb'), ('FullPath', '@@DATA@@'),
  ('AssemblyCompany', 'Sample Co'), ('AssemblyCopyright', '(c) Sample Co'),
  ('AssemblyDescription', 'Sales desk'), ('AssemblyTitle', 'Sales');

INSERT INTO Form VALUES ('Customers', 7200, 720, 2880, 0, 16744512, 0, 0, NULL),
  ('Orders', 4320, 0, 1440, 0, 0, 0, 0, NULL);
INSERT INTO FormProperty VALUES ('Customers', -1, 'RecordSource', 'Customers'),
  ('Customers', -1, 'NavigationButtons', 'True'), ('Customers', -1, 'Caption', 'Customer list'),
  ('Customers', -1, 'Picture', '(なし)'), ('Orders', -1, 'Caption', 'Orders'), ('Orders', -1, 'Picture', '(なし)');

INSERT INTO Control VALUES
  ('Customers', 'lblTitle', 100, 1, 1, 0, 150, 150, 2880, 360, NULL),
  ('Customers', 'imgLogo', 103, 1, 2, 0, 4320, 60, 1440, 600, '@@DATA@@/logo.png'),
  ('Customers', 'txtName', 109, 0, 3, 0, 1500, 150, 2400, 300, NULL),
  ('Customers', 'cmbKind', 111, 0, 4, 0, 1500, 600, 2400, 300, NULL),
  ('Customers', 'chkVip', 106, 0, 5, 0, 1500, 1050, 1500, 300, NULL),
  ('Customers', 'fraKind', 107, 0, 6, 0, 4200, 150, 2400, 1200, NULL),
  ('Customers', 'optRetail', 105, 0, 7, 0, 4350, 450, 1800, 300, NULL),
  ('Customers', 'optTrade', 105, 0, 8, 0, 4350, 825, 1800, 300, NULL),
  ('Customers', 'cmdOpen', 104, 0, 9, 0, 1500, 1800, 1500, 450, NULL),
  ('Orders', 'lblInfo', 100, 0, 1, 0, 150, 150, 2880, 360, NULL);
INSERT INTO ControlProperty VALUES
  ('Customers', 'lblTitle', 'Caption', 'Customers'), ('Customers', 'lblTitle', 'FontName', 'MS UI Gothic'),
  ('Customers', 'lblTitle', 'FontSize', '14'), ('Customers', 'lblTitle', 'FontBold', '1'),
  ('Customers', 'txtName', 'ControlSource', 'CustName'), ('Customers', 'txtName', 'ImeMode', '4'),
  ('Customers', 'cmbKind', 'ControlSource', 'Kind'), ('Customers', 'cmbKind', 'RowSourceType', 'Value List'),
  ('Customers', 'cmbKind', 'RowSource', '1;"Retail";2;"Trade"'), ('Customers', 'cmbKind', 'ColumnCount', '2'),
  ('Customers', 'cmbKind', 'BoundColumn', '1'), ('Customers', 'cmbKind', 'ColumnWidths', '0;1440'),
  ('Customers', 'chkVip', 'ControlSource', 'Vip'), ('Customers', 'chkVip', 'Caption', 'VIP'),
  ('Customers', 'fraKind', 'ControlSource', 'Kind'), ('Customers', 'fraKind', 'Caption', 'Kind'),
  ('Customers', 'optRetail', 'OptionValue', '1'), ('Customers', 'optRetail', 'Caption', 'Retail'),
  ('Customers', 'optTrade', 'OptionValue', '2'), ('Customers', 'optTrade', 'Caption', 'Trade'),
  ('Customers', 'cmdOpen', 'Caption', 'Open orders'), ('Customers', 'cmdOpen', 'BackColor', '255'),
  ('Orders', 'lblInfo', 'Caption', 'Orders'), ('Orders', 'lblInfo', 'Visible', 'True');
INSERT INTO ControlDepth VALUES ('Customers', 'fraKind', 'optRetail'), ('Customers', 'fraKind', 'optTrade');

INSERT INTO FormSource VALUES ('Customers', 'Option Compare Database' || char(13, 10) ||
  'Option Explicit' || char(13, 10) ||
  'Private Sub cmdOpen_Click()' || char(13, 10) ||
  '    DoCmd.OpenForm "Orders"' || char(13, 10) ||
  '    Me!txtName = "Gamma"' || char(13, 10) ||
  '    MsgBox "Hello " & Me!txtName' || char(13, 10) ||
  'End Sub' || char(13, 10)),
  ('Orders', 'Option Compare Database' || char(13, 10) ||
  'Private Sub Form_Load()' || char(13, 10) ||
  '    Me!lblInfo = "Ready"' || char(13, 10) ||
  'End Sub' || char(13, 10));
INSERT INTO EventProcedure VALUES ('Customers', 'cmdOpen_Click', 'cmdOpen', 'OnClick'),
  ('Orders', 'Form_Load', 'Form', 'OnLoad');

INSERT INTO ModuleSource VALUES ('Tools', 'Option Compare Database' || char(13, 10) ||
  'Type Customer' || char(13, 10) ||
  '    CustName As String' || char(13, 10) ||
  '    Age As Integer' || char(13, 10) ||
  'End Type' || char(13, 10) ||
  'Public Sub Trace(ByVal Text As String)' || char(13, 10) ||
  '    Debug.Print Text' || char(13, 10) ||
  'End Sub' || char(13, 10));
