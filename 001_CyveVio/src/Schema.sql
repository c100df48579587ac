-- CyveVio database: the tables and columns the program's SQL uses, and the system rows its
-- controls load (code lists, the GBR language texts, one division and one area). basDb.cnOpenDb
-- runs this file when it creates a new database file.
BEGIN TRANSACTION;

-- ===== general codes
CREATE TABLE Gc (GcID INTEGER PRIMARY KEY AUTOINCREMENT, Ref TEXT, Descr TEXT DEFAULT '', Act TEXT DEFAULT '1',
  GrmCmp TEXT DEFAULT '', TypeInf INTEGER DEFAULT 2, Dflt TEXT DEFAULT '', MinVal DOUBLE DEFAULT 0,
  MinValSet TEXT DEFAULT '', MaxVal DOUBLE DEFAULT 0, MaxValSet TEXT DEFAULT '', Fmt TEXT DEFAULT '',
  UpCase TEXT DEFAULT '', MaxLen INTEGER DEFAULT 0, MultSel TEXT DEFAULT '0', MultPan TEXT DEFAULT '0',
  MultSz TEXT DEFAULT '0', Req TEXT DEFAULT '0', Lng INTEGER DEFAULT 0, SaveRef TEXT DEFAULT '0', NewRef TEXT DEFAULT '',
  MK6Info TEXT DEFAULT '');
CREATE TABLE GcItem (GcItemID INTEGER PRIMARY KEY AUTOINCREMENT, GcID INTEGER, Ref TEXT, Descr TEXT, Act TEXT DEFAULT '1',
  UpdTime DATETIME, UsrID INTEGER, MK6Info TEXT, Lng INTEGER);
CREATE TABLE GcGrp (GcID INTEGER, GrmCmp TEXT, Seq INTEGER DEFAULT 0, DfltOrSite TEXT);
CREATE TABLE GcGrpItem (GrmCmp TEXT, GcItemID INTEGER, Type TEXT, Line INTEGER, Info TEXT);
CREATE TABLE ScGc (ScID INTEGER, Type TEXT, Line INTEGER, Info TEXT);
CREATE TABLE KsGc (KsID INTEGER, Type TEXT, Line INTEGER, Info TEXT);
CREATE TABLE RsGc (RsID INTEGER, Type TEXT, Line INTEGER, Info TEXT);
CREATE TABLE Lng (LngRef TEXT, Num INTEGER, Txt TEXT, NoUpd TEXT);

-- ===== organisation
CREATE TABLE Dvn (DvnID INTEGER PRIMARY KEY AUTOINCREMENT, Ref TEXT, Descr TEXT, Act TEXT DEFAULT '1', UsrID INTEGER DEFAULT 0,
  UpdTime DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP, MK5ExpDir TEXT, DfltGrmCmpAreaID INTEGER NOT NULL DEFAULT 0);
CREATE TABLE GrmCmpArea (GrmCmpAreaID INTEGER PRIMARY KEY AUTOINCREMENT, Ref TEXT, Descr TEXT, Act TEXT DEFAULT '1',
  UsrID INTEGER NOT NULL DEFAULT 0, UpdTime DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP);
CREATE TABLE Usr (UsrID INTEGER PRIMARY KEY AUTOINCREMENT, Init TEXT, Name TEXT, Act TEXT DEFAULT '1');
CREATE TABLE SecGrp (SecGrpID INTEGER PRIMARY KEY AUTOINCREMENT, Ref TEXT, Descr TEXT, Act TEXT DEFAULT '1');
CREATE TABLE GrmType (GrmTypeID INTEGER PRIMARY KEY AUTOINCREMENT, Ref TEXT, Descr TEXT, MKType INTEGER DEFAULT 0, Act TEXT DEFAULT '1');
CREATE TABLE GrmTypeScl (GrmTypeID INTEGER, ScPrtTypeID INTEGER, Scl TEXT);
CREATE TABLE CmpHist (GrmCmp TEXT, GrmCmpID INTEGER, UpdTime DATETIME, UsrID INTEGER, PrevRef TEXT, Descr TEXT);
CREATE TABLE AddFile (AddFileID INTEGER PRIMARY KEY AUTOINCREMENT, GrmCmp TEXT, GrmCmpID INTEGER, Descr TEXT, FileName TEXT,
  UpdTime DATETIME);
CREATE TABLE RcntGrmCmp (GrmCmp TEXT, GrmCmpID INTEGER);

-- ===== yarn / fabric
CREATE TABLE Yn (YnID INTEGER PRIMARY KEY AUTOINCREMENT, Dvn TEXT, GrmCmp TEXT, Ref TEXT, Descr TEXT, UsrID INTEGER,
  UpdTime DATETIME, CreTime DATETIME, IncOil TEXT, Act TEXT DEFAULT '1', CountSys TEXT, NumCmp DOUBLE, CountCmp DOUBLE,
  MoistOil TEXT, PctOilAB DOUBLE, PctMoistRegainAB DOUBLE, TexAB DOUBLE, PctOilFF DOUBLE, PctMoistRegainFF DOUBLE, TexFF DOUBLE);
CREATE TABLE Fb (FbID INTEGER PRIMARY KEY AUTOINCREMENT, Dvn TEXT, GrmCmp TEXT, Ref TEXT, Descr TEXT, UsrID INTEGER,
  UpdTime DATETIME, CreTime DATETIME, Act TEXT DEFAULT '1', GaID INTEGER, YnLenNed INTEGER, YnLenUnit TEXT,
  CouPerRnd INTEGER DEFAULT 1, SlvHeadRatio DOUBLE, SlvHeadCou INTEGER, SlvHeadNed INTEGER, SlvHeadRatioVB DOUBLE,
  SlvHeadCouVB INTEGER, SlvHeadNedVB INTEGER);
CREATE TABLE FbYn (FbID INTEGER, YnID INTEGER, YnNum INTEGER DEFAULT 0, Ends INTEGER DEFAULT 0, Pct DOUBLE DEFAULT 0);
CREATE TABLE FbPanSz (FbID INTEGER, Pan TEXT NOT NULL DEFAULT '', FbSz TEXT NOT NULL DEFAULT '', YnLen TEXT NOT NULL DEFAULT '');
CREATE TABLE FbFactScl (FbID INTEGER, Scl TEXT, FactType TEXT, Fact DOUBLE DEFAULT 0);

-- ===== size charts / knitting statements
CREATE TABLE Sc (ScID INTEGER PRIMARY KEY AUTOINCREMENT, Dvn TEXT, GrmCmp TEXT, Ref TEXT, Nos INTEGER DEFAULT 0,
  UsrID INTEGER DEFAULT 0, UpdTime DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP, CreTime DATETIME, Unit TEXT,
  KsID INTEGER DEFAULT 0, ScGraID INTEGER DEFAULT 0);
CREATE TABLE ScGra (ScGraID INTEGER PRIMARY KEY AUTOINCREMENT, Ref TEXT, Nos INTEGER DEFAULT 0, Dvn TEXT);
CREATE TABLE Ks (KsID INTEGER PRIMARY KEY AUTOINCREMENT, GrmCmp TEXT, Dvn TEXT, Ref TEXT, RefAlt TEXT, Nos INTEGER DEFAULT 0,
  UsrID INTEGER DEFAULT 0, UpdTime DATETIME, CreTime DATETIME, ScID INTEGER NOT NULL DEFAULT 0, KsGraID INTEGER DEFAULT 0,
  UnitWid TEXT, UnitLen TEXT, SlvCouNdlRatio DOUBLE);
CREATE TABLE ScKs (ScKsID INTEGER, GrmCmp TEXT, GrmTypeID INTEGER DEFAULT 0, GrmDescr TEXT, GrmDescrID TEXT,
  FbID INTEGER DEFAULT 0, FbDescr TEXT, FbStLenDescr TEXT,
  SzID1 INTEGER DEFAULT 0, SzID2 INTEGER DEFAULT 0, SzID3 INTEGER DEFAULT 0, SzID4 INTEGER DEFAULT 0, SzID5 INTEGER DEFAULT 0,
  SzID6 INTEGER DEFAULT 0, SzID7 INTEGER DEFAULT 0, SzID8 INTEGER DEFAULT 0, SzID9 INTEGER DEFAULT 0, SzID10 INTEGER DEFAULT 0,
  SzID11 INTEGER DEFAULT 0, SzID12 INTEGER DEFAULT 0, SzID13 INTEGER DEFAULT 0, SzID14 INTEGER DEFAULT 0, SzID15 INTEGER DEFAULT 0,
  SzID16 INTEGER DEFAULT 0, SzID17 INTEGER DEFAULT 0, SzID18 INTEGER DEFAULT 0, SzID19 INTEGER DEFAULT 0, SzID20 INTEGER DEFAULT 0);
CREATE TABLE PanRef (ScKsID INTEGER, GrmCmp TEXT, PanNum INTEGER DEFAULT 0, PanID INTEGER DEFAULT 0, FbID INTEGER DEFAULT 0,
  FbDescr TEXT DEFAULT '', FbStLenDescr TEXT DEFAULT '', NumPan TEXT, Split TEXT, EquPanID INTEGER DEFAULT 0,
  RtStruID INTEGER DEFAULT 0, PanStart TEXT NOT NULL DEFAULT '', GaID INTEGER DEFAULT 0, RouteID INTEGER DEFAULT 0);
CREATE TABLE ScSclDtl (ScID INTEGER, SclPos INTEGER, Scl TEXT, Fact DOUBLE DEFAULT 0, FactType TEXT, RTTypeID INTEGER DEFAULT 0,
  ValSz1 DOUBLE NOT NULL DEFAULT 0, ValSz2 DOUBLE NOT NULL DEFAULT 0, ValSz3 DOUBLE NOT NULL DEFAULT 0,
  ValSz4 DOUBLE NOT NULL DEFAULT 0, ValSz5 DOUBLE NOT NULL DEFAULT 0, ValSz6 DOUBLE NOT NULL DEFAULT 0,
  ValSz7 DOUBLE NOT NULL DEFAULT 0, ValSz8 DOUBLE NOT NULL DEFAULT 0, ValSz9 DOUBLE NOT NULL DEFAULT 0,
  ValSz10 DOUBLE NOT NULL DEFAULT 0, ValSz11 DOUBLE NOT NULL DEFAULT 0, ValSz12 DOUBLE NOT NULL DEFAULT 0,
  ValSz13 DOUBLE NOT NULL DEFAULT 0, ValSz14 DOUBLE NOT NULL DEFAULT 0, ValSz15 DOUBLE NOT NULL DEFAULT 0,
  ValSz16 DOUBLE NOT NULL DEFAULT 0, ValSz17 DOUBLE NOT NULL DEFAULT 0, ValSz18 DOUBLE NOT NULL DEFAULT 0,
  ValSz19 DOUBLE NOT NULL DEFAULT 0, ValSz20 DOUBLE NOT NULL DEFAULT 0);
CREATE TABLE ScTxt (ScID INTEGER, TxtNum INTEGER, Descr TEXT);
CREATE TABLE ScTol (ScTolID INTEGER, Scl TEXT, LenNum INTEGER, Len DOUBLE, MinVal DOUBLE, MaxVal DOUBLE, TolType TEXT);
CREATE TABLE ScScl (Pos INTEGER, Scl TEXT, SclSite TEXT);
CREATE TABLE ScSclLng (ScSclLngID INTEGER, Scl TEXT, Descr TEXT);
CREATE TABLE KsSclLng (KsSclLngID INTEGER, Scl TEXT, SclSub TEXT, ScrSclSite TEXT, PrtSclSite TEXT, PrtPfx TEXT, PrtSfx TEXT);
CREATE TABLE KsShape (KsID INTEGER, PanRef TEXT, Seq INTEGER, SectNum INTEGER, Scl TEXT, SclSub TEXT, SclSubN TEXT, SclMix TEXT,
  Len1 DOUBLE, Len2 DOUBLE, Len3 DOUBLE, Len4 DOUBLE, Len5 DOUBLE, Len6 DOUBLE, Len7 DOUBLE, Len8 DOUBLE, Len9 DOUBLE, Len10 DOUBLE,
  Len11 DOUBLE, Len12 DOUBLE, Len13 DOUBLE, Len14 DOUBLE, Len15 DOUBLE, Len16 DOUBLE, Len17 DOUBLE, Len18 DOUBLE, Len19 DOUBLE,
  Len20 DOUBLE, Wid1 DOUBLE, Wid2 DOUBLE, Wid3 DOUBLE, Wid4 DOUBLE, Wid5 DOUBLE, Wid6 DOUBLE, Wid7 DOUBLE, Wid8 DOUBLE,
  Wid9 DOUBLE, Wid10 DOUBLE, Wid11 DOUBLE, Wid12 DOUBLE, Wid13 DOUBLE, Wid14 DOUBLE, Wid15 DOUBLE, Wid16 DOUBLE, Wid17 DOUBLE,
  Wid18 DOUBLE, Wid19 DOUBLE, Wid20 DOUBLE, GraWid DOUBLE, GraLen DOUBLE);
CREATE TABLE KsCom (KsID INTEGER, ComPos TEXT, Seq TEXT, SectNum INTEGER, PanRef TEXT, SizeNum INTEGER, Descr TEXT);
CREATE TABLE KsPrtPanRouteUnit (KsPrtPanRouteUnitID INTEGER, PanArea TEXT, PanRoute TEXT, Ref TEXT);
CREATE TABLE PrtHdrDtl (PrtHdrID INTEGER, Row INTEGER, Col INTEGER, Line INTEGER, GcID INTEGER, SysPrtHdrID INTEGER, Locate TEXT,
  Descr TEXT, HdrNext TEXT, NumColUse INTEGER, Justify TEXT, FontSize TEXT, Bold TEXT, Italic TEXT, Underline TEXT,
  UnderlineCell TEXT);

-- ===== stripes ("KR")
CREATE TABLE Str (StrID INTEGER PRIMARY KEY AUTOINCREMENT, GrmCmp TEXT, Dvn TEXT, Ref TEXT, KsID INTEGER DEFAULT 0, Descr TEXT,
  UsrID INTEGER DEFAULT 0, UpdTime DATETIME, CreTime DATETIME, Unit TEXT, ClrWayID INTEGER DEFAULT 0, AnchPos TEXT,
  StrIncRib TEXT);
CREATE TABLE StrSeq (StrID INTEGER, SzID INTEGER, PanRef TEXT, PanPos TEXT, ClrWayID INTEGER DEFAULT 0, AnchPos TEXT,
  IncRib TEXT, StrSeq TEXT, FillTop INTEGER, FillBot INTEGER, RibClr INTEGER, CreTime DATETIME, UpdTime DATETIME);

-- ===== garment styles (Rs) and structures / trims (Rt)
CREATE TABLE Rs (RsID INTEGER PRIMARY KEY AUTOINCREMENT, GrmCmp TEXT, Dvn TEXT, Ref TEXT, RefAlt TEXT, ScID INTEGER DEFAULT 0,
  KsID INTEGER DEFAULT 0, Nos INTEGER DEFAULT 0, NumTrim INTEGER DEFAULT 0, Descr TEXT, UsrID INTEGER DEFAULT 0,
  UpdTime DATETIME, CreTime DATETIME, RibToPlain TEXT, OffMachSteam TEXT, CoverPage TEXT);
CREATE TABLE RsStru (RsID INTEGER, Pos INTEGER, RorT TEXT, PanID INTEGER DEFAULT 0, PanDescr TEXT, MachNum INTEGER DEFAULT 0,
  DorT TEXT, SzSameStru TEXT, SameBodyShape TEXT, Str TEXT, WidScl TEXT, LenScl TEXT, NumReq INTEGER DEFAULT 0,
  Clr INTEGER DEFAULT 0, AttStgID INTEGER DEFAULT 0, StruPosID INTEGER);
CREATE TABLE RsStruSz (RsID INTEGER, Pos INTEGER, SzID INTEGER DEFAULT 0, RtStruID INTEGER DEFAULT 0, VerbSect TEXT,
  KnitSys TEXT, TxtExtra TEXT);
CREATE TABLE RsCom (RsID INTEGER, Pos INTEGER, ComPos TEXT, Seq TEXT, SectNum INTEGER, SizeNum INTEGER, Descr TEXT);
CREATE TABLE RtStru (RtStruID INTEGER PRIMARY KEY AUTOINCREMENT, Ref TEXT, Descr TEXT, Act TEXT DEFAULT '1', MachID INTEGER);
CREATE TABLE RtStruDtl (RtStruID INTEGER PRIMARY KEY AUTOINCREMENT, Dvn TEXT, GrmCmp TEXT, MachNum INTEGER DEFAULT 0,
  Ref TEXT, Descr TEXT, UsrID INTEGER DEFAULT 0, CreTime DATETIME, UpdTime DATETIME, GaID INTEGER DEFAULT 0, RorT TEXT,
  StruTypeID INTEGER DEFAULT 0, YnLenUnit TEXT, AttachID INTEGER DEFAULT 0, GrdSect INTEGER DEFAULT 0, GrdLen INTEGER DEFAULT 0,
  TrimUnit TEXT, TrimNedPerUnit INTEGER DEFAULT 0, TrimExtraNed INTEGER DEFAULT 0, TrimNed INTEGER DEFAULT 0,
  MainSect INTEGER DEFAULT 0, MainNumStit INTEGER DEFAULT 0, Stretch DOUBLE DEFAULT 0, YnMainID INTEGER DEFAULT 0,
  Act TEXT DEFAULT '1', GorL TEXT, RsID INTEGER DEFAULT 0, RibDepth DOUBLE, WtNeed DOUBLE, TimeSet DOUBLE, DoubleC INTEGER,
  DoubleT INTEGER);
CREATE TABLE RtStruTxt (RtStruID INTEGER PRIMARY KEY AUTOINCREMENT, GrmCmp TEXT, Dvn TEXT, Ref TEXT, GorL TEXT,
  RsID INTEGER DEFAULT 0, UsrID INTEGER DEFAULT 0, CreTime DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  UpdTime DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP, MachNum INTEGER DEFAULT 0, Descr TEXT, GaID INTEGER DEFAULT 0,
  RorT TEXT, StruTypeID INTEGER DEFAULT 0, AttachID INTEGER DEFAULT 0, Act TEXT DEFAULT '1',
  TxtFullPage TEXT NOT NULL DEFAULT '', TxtHalfPage TEXT NOT NULL DEFAULT '');
CREATE TABLE RtStruSect (RtStruID INTEGER, SectNum INTEGER, SectID INTEGER DEFAULT 0, YnID INTEGER DEFAULT 0, Yn2nd TEXT,
  YnLen DOUBLE DEFAULT 0, YnEnd INTEGER DEFAULT 0, YnStit INTEGER DEFAULT 0, VorF TEXT, Cou INTEGER DEFAULT 0,
  NumSect INTEGER DEFAULT 0, NumRpt INTEGER DEFAULT 0, FashNum1 INTEGER DEFAULT 0, FashCou1 INTEGER DEFAULT 0,
  FashNum2 INTEGER DEFAULT 0, FashCou2 INTEGER DEFAULT 0);
CREATE TABLE RtStruComm (RtStruID INTEGER, ComPos TEXT, SectNum INTEGER, Descr TEXT);

-- ===== system code lists (Gc) and their items (GcItem)
INSERT INTO Gc (GcID, Ref, Descr, TypeInf, SaveRef) VALUES (1, 'SYS_SECAREA', 'Security areas', 2, '0');
INSERT INTO Gc (GcID, Ref, Descr, TypeInf, SaveRef) VALUES (2, 'SYS_GRMCMP', 'Garment components', 2, '0');
INSERT INTO Gc (GcID, Ref, Descr, TypeInf, SaveRef) VALUES (3, 'SYS_PAN', 'Panels', 2, '0');
INSERT INTO Gc (GcID, Ref, Descr, TypeInf, SaveRef) VALUES (4, 'SYS_PAN_START', 'Panel starts', 2, '0');
INSERT INTO Gc (GcID, Ref, Descr, TypeInf, SaveRef) VALUES (5, 'SYS_PAN_ROUTE', 'Panel routes', 2, '0');
INSERT INTO Gc (GcID, Ref, Descr, TypeInf, SaveRef) VALUES (6, 'SYS_GEN_YES_NO', 'Yes or no', 0, '0');
INSERT INTO Gc (GcID, Ref, Descr, TypeInf, SaveRef) VALUES (7, 'SITE_GEN_GA', 'Gauges', 1, '1');
INSERT INTO Gc (GcID, Ref, Descr, TypeInf, SaveRef) VALUES (8, 'SITE_ADDDIR', 'Folders of added files', 2, '1');
-- DFLT_FB_KSHDR_*: the fabric header settings a panel's top-stitch text is made with (basFrmTran.4
-- Fb_sStLen); with no item stored each takes sGetDefault's built-in value.
INSERT INTO Gc (GcID, Ref, Descr) VALUES (101, 'DFLT_FB_KSHDR_CPRE', 'Course prefix'), (102, 'DFLT_FB_KSHDR_WPRE', 'Wale prefix'),
  (103, 'DFLT_FB_KSHDR_CWNUM', 'Course/wale count'), (104, 'DFLT_FB_KSHDR_CW_PRTUNIT', 'Course/wale print unit'),
  (105, 'DFLT_FB_KSHDR_CW_PRTDP', 'Course/wale decimals'), (106, 'DFLT_FB_KSHDR_CW_INCSHRA', 'Course/wale ratio'),
  (107, 'DFLT_FB_KSHDR_STLENUNIT', 'Stitch length unit'), (108, 'DFLT_FB_KSHDR_INCNONDL', 'Needles with stitch length');

-- SYS_SECAREA: one area per component; MK6Info holds the area's options H history, D delete, P print.
INSERT INTO GcItem (GcID, Ref, Descr, MK6Info) VALUES (1, 'YN', 'Yarn', 'HDP');
INSERT INTO GcItem (GcID, Ref, Descr, MK6Info) VALUES (1, 'FB', 'Fabric', 'HDP');
INSERT INTO GcItem (GcID, Ref, Descr, MK6Info) VALUES (1, 'SC', 'Size chart', 'HDP');
INSERT INTO GcItem (GcID, Ref, Descr, MK6Info) VALUES (1, 'KS', 'Knitting statement', 'HDP');
INSERT INTO GcItem (GcID, Ref, Descr, MK6Info) VALUES (1, 'KR', 'Stripes', 'HDP');
INSERT INTO GcItem (GcID, Ref, Descr, MK6Info) VALUES (1, 'RS', 'Garment', 'HDP');
INSERT INTO GcItem (GcID, Ref, Descr, MK6Info) VALUES (1, 'RT', 'Structure', 'HDP');
INSERT INTO GcItem (GcID, Ref, Descr) VALUES (2, 'YN', 'Yarn');
INSERT INTO GcItem (GcID, Ref, Descr) VALUES (2, 'FB', 'Fabric');
INSERT INTO GcItem (GcID, Ref, Descr) VALUES (2, 'SC', 'Size chart');
INSERT INTO GcItem (GcID, Ref, Descr) VALUES (2, 'KS', 'Knitting statement');
INSERT INTO GcItem (GcID, Ref, Descr) VALUES (2, 'KR', 'Stripes');
INSERT INTO GcItem (GcID, Ref, Descr) VALUES (2, 'RS', 'Garment');
INSERT INTO GcItem (GcID, Ref, Descr) VALUES (2, 'RT', 'Structure');
INSERT INTO GcItem (GcID, Ref, Descr) VALUES (3, 'BK', 'Back');
INSERT INTO GcItem (GcID, Ref, Descr) VALUES (3, 'FR', 'Front');
INSERT INTO GcItem (GcID, Ref, Descr) VALUES (3, 'SL', 'Sleeve');
INSERT INTO GcItem (GcID, Ref, Descr) VALUES (4, 'B', 'Bottom');
INSERT INTO GcItem (GcID, Ref, Descr) VALUES (4, 'T', 'Top');
INSERT INTO GcItem (GcID, Ref, Descr) VALUES (5, '1', 'Route 1');
INSERT INTO GcItem (GcID, Ref, Descr) VALUES (5, '2', 'Route 2');
INSERT INTO GcItem (GcID, Ref, Descr) VALUES (6, 'N', 'No');
INSERT INTO GcItem (GcID, Ref, Descr) VALUES (6, 'Y', 'Yes');
INSERT INTO GcItem (GcID, Ref, Descr) VALUES (7, '7', '7 gauge');
INSERT INTO GcItem (GcID, Ref, Descr) VALUES (7, '12', '12 gauge');
INSERT INTO GcItem (GcID, Ref, Descr) VALUES (7, '14', '14 gauge');

-- ===== a first division, area and user
INSERT INTO GrmCmpArea (GrmCmpAreaID, Ref, Descr) VALUES (1, 'GEN', 'General');
INSERT INTO Dvn (DvnID, Ref, Descr, DfltGrmCmpAreaID) VALUES (1, 'MAIN', 'Main division', 1);
INSERT INTO Usr (UsrID, Init, Name) VALUES (1, 'ADM', 'Administrator');

-- ===== the scalers (ScScl; SclSite is the site's name shown for Scl) and their texts (set 1)
INSERT INTO ScScl (Pos, Scl, SclSite) VALUES (1, 'A', ''), (2, 'B', ''), (3, 'C', ''), (4, 'D', 'NW');
INSERT INTO ScSclLng (ScSclLngID, Scl, Descr) VALUES (1, 'A', 'Chest width'), (1, 'B', 'Body length'),
  (1, 'C', 'Sleeve length'), (1, 'D', 'Neck width');

-- ===== language texts (GBR)
INSERT INTO Lng (LngRef, Num, Txt) VALUES
  ('GBR', 1, 'User'), ('GBR', 8, 'Error'), ('GBR', 12, 'Warning'), ('GBR', 27, 'Fabric'), ('GBR', 29, 'Yarn'),
  ('GBR', 32, 'Garment'), ('GBR', 36, 'Size chart'), ('GBR', 43, 'Knitting statement'), ('GBR', 72, 'Add'),
  ('GBR', 73, 'Maintain'), ('GBR', 76, 'Type'), ('GBR', 77, 'Scaler'), ('GBR', 79, 'View'), ('GBR', 80, 'Print'),
  ('GBR', 81, 'Delete'), ('GBR', 89, 'Paste'), ('GBR', 90, 'Cut'), ('GBR', 91, 'Paste'),
  ('GBR', 100, 'Insert row above'), ('GBR', 103, 'Insert row below'), ('GBR', 108, 'Split'), ('GBR', 174, 'Default'),
  ('GBR', 183, 'Close'), ('GBR', 204, 'Body'), ('GBR', 205, 'Front'), ('GBR', 206, 'Back'), ('GBR', 207, 'Sleeve'),
  ('GBR', 210, 'Value must be a number'), ('GBR', 213, 'Description'), ('GBR', 215, 'Rib depth'),
  ('GBR', 216, 'Reference'), ('GBR', 226, 'Updated'), ('GBR', 227, 'Pin'), ('GBR', 229, 'Value not in the list'),
  ('GBR', 233, 'Factor'), ('GBR', 242, 'Gauge'), ('GBR', 252, 'Save'), ('GBR', 254, 'Copy'),
  ('GBR', 257, 'Reference already exists'), ('GBR', 264, 'Reference does not exist'),
  ('GBR', 287, 'Value must be smaller than or equal to the next column'),
  ('GBR', 288, 'Value must be smaller than the next column'),
  ('GBR', 289, 'Value must be larger than or equal to the next column'),
  ('GBR', 290, 'Value must be larger than the next column'), ('GBR', 316, 'Save with history'),
  ('GBR', 317, 'Save as'), ('GBR', 318, 'Print preview'), ('GBR', 319, 'First'), ('GBR', 320, 'Previous'),
  ('GBR', 321, 'Next'), ('GBR', 322, 'Last'), ('GBR', 323, 'Load new item'), ('GBR', 324, 'Sort'),
  ('GBR', 325, 'Position'), ('GBR', 326, 'Minimum'), ('GBR', 327, 'Maximum'), ('GBR', 328, 'Value'),
  ('GBR', 329, 'Tolerance'), ('GBR', 330, 'Length'),
  ('GBR', 331, 'Minimum value must be less than maximum value'), ('GBR', 332, 'Minimum value must be entered'),
  ('GBR', 333, 'Maximum value must be more than minimum value'),
  ('GBR', 334, 'The minus tolerance must be smaller than the plus tolerance'),
  ('GBR', 335, 'The tolerance must have a value'),
  ('GBR', 336, 'The plus tolerance must be larger than the minus tolerance'),
  ('GBR', 337, 'The maximum length for the tolerance pair must be empty if the tolerance applies to all lengths'),
  ('GBR', 338, 'The maximum length for the tolerance pair must be more than the previous pair'),
  ('GBR', 339, 'The tolerance must be entered as the previous pair has a length'),
  ('GBR', 340, 'There is an error with the following scalers'), ('GBR', 429, 'Stitch length'),
  ('GBR', 454, 'Panel'), ('GBR', 455, 'Needs'), ('GBR', 456, 'Identical to'), ('GBR', 457, 'Panel start'),
  ('GBR', 458, 'Route'), ('GBR', 459, 'Override'), ('GBR', 460, 'Edit'), ('GBR', 461, 'Panel not in the list'),
  ('GBR', 462, 'Continue?'), ('GBR', 548, 'Memo'), ('GBR', 552, 'Reference can not be empty'),
  ('GBR', 556, 'Clear selection'), ('GBR', 557, 'Auto advance'), ('GBR', 558, 'Save'), ('GBR', 559, 'Cancel'),
  ('GBR', 560, 'This value is set by the'), ('GBR', 561, 'Required'), ('GBR', 563, 'Multiple selection'),
  ('GBR', 564, 'Save and go to'), ('GBR', 655, 'Mix'), ('GBR', 656, 'Before'), ('GBR', 657, 'After'),
  ('GBR', 658, 'Even'), ('GBR', 659, 'Odd');

COMMIT;
