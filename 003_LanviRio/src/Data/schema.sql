-- The program's database (NorneRix0.MDB, and 例子数据库.MDB with the same tables), as SQLite SQL for
-- the Jet OLE DB stand-in (stubs/Jet). The build makes both files from this text with the sqlite3
-- command. Types: INTEGER = Jet Long, REAL = Double, TEXT = Text, DATETIME = Date/Time,
-- BOOLEAN = Yes/No (-1 = True). The keys operatorid, contractid, subcontractid, pegid and slopepegid are AutoNumbers.
CREATE TABLE operator (operatorid INTEGER PRIMARY KEY AUTOINCREMENT, operatorname TEXT COLLATE NOCASE,
  passwords TEXT, issysmanager BOOLEAN NOT NULL DEFAULT 0, logdate DATETIME,
  contractid INTEGER, subcontractid INTEGER, pegid INTEGER, disposaltype INTEGER);
CREATE TABLE contract (contractid INTEGER PRIMARY KEY AUTOINCREMENT, contractname TEXT COLLATE NOCASE,
  contractno TEXT COLLATE NOCASE, contracttype INTEGER, engineer TEXT, superengineer TEXT, corpname TEXT,
  contractor TEXT, beginpegno TEXT COLLATE NOCASE, endpegno TEXT COLLATE NOCASE,
  begindate DATETIME, enddate DATETIME, builddate DATETIME,
  filltype1 TEXT, filltype2 TEXT, filltype3 TEXT, filltype4 TEXT,
  digtype1 TEXT, digtype2 TEXT, digtype3 TEXT, digtype4 TEXT);
CREATE TABLE conmanager (operatorid INTEGER NOT NULL, contractid INTEGER NOT NULL);
CREATE TABLE subcontract (subcontractid INTEGER PRIMARY KEY AUTOINCREMENT, subcontractname TEXT COLLATE NOCASE,
  contractid INTEGER, builddate DATETIME, beginpegno TEXT COLLATE NOCASE, endpegno TEXT COLLATE NOCASE,
  grassheight REAL);
CREATE TABLE subconmanager (operatorid INTEGER NOT NULL, subcontractid INTEGER NOT NULL);
CREATE TABLE peg (pegid INTEGER PRIMARY KEY AUTOINCREMENT, subcontractid INTEGER, rowno INTEGER,
  pegno TEXT COLLATE NOCASE, pegmile REAL, traheight REAL, desheight REAL,
  destraheight REAL, desfillarea REAL, desdigarea REAL,
  isbed BOOLEAN NOT NULL DEFAULT 0, isbreakpeg BOOLEAN NOT NULL DEFAULT 0, breakpegno TEXT COLLATE NOCASE,
  isvary BOOLEAN NOT NULL DEFAULT 0, haveconsline BOOLEAN NOT NULL DEFAULT 0,
  havedespara BOOLEAN NOT NULL DEFAULT 0, havesurface BOOLEAN NOT NULL DEFAULT 0,
  havesideslope BOOLEAN NOT NULL DEFAULT 0, havestructure BOOLEAN NOT NULL DEFAULT 0,
  havedrain BOOLEAN NOT NULL DEFAULT 0, havecatchwater BOOLEAN NOT NULL DEFAULT 0,
  havesidechimb BOOLEAN NOT NULL DEFAULT 0, havewall BOOLEAN NOT NULL DEFAULT 0,
  surfacenum INTEGER, CalcMode VARCHAR(20) DEFAULT '0');
CREATE TABLE slopepeg (slopepegid INTEGER PRIMARY KEY AUTOINCREMENT, subcontractid INTEGER, rowno INTEGER,
  slopepegno TEXT COLLATE NOCASE, slopemile REAL, height REAL, radius REAL,
  gradedif REAL, tangentlength REAL, outlength REAL);
CREATE TABLE prochange (contractid INTEGER, rowno INTEGER, prochangeno TEXT, prochangenum TEXT,
  pegno TEXT COLLATE NOCASE, prochangecontent TEXT, proamount REAL, unit TEXT, commont TEXT);
CREATE TABLE line (pegid INTEGER NOT NULL, lineno INTEGER NOT NULL, consdate DATETIME, consheight REAL,
  isover BOOLEAN NOT NULL DEFAULT 0, leftisover BOOLEAN NOT NULL DEFAULT 0, rightisover BOOLEAN NOT NULL DEFAULT 0,
  lfillheight TEXT, rfillheight TEXT, lfillgrade TEXT, rfillgrade TEXT, fillarea REAL, digarea REAL,
  filltype1per REAL, filltype2per REAL, filltype3per REAL, filltype4per REAL,
  digtype1per REAL, digtype2per REAL, digtype3per REAL, digtype4per REAL,
  filltype1cubage REAL, filltype2cubage REAL, filltype3cubage REAL, filltype4cubage REAL,
  digtype1cubage REAL, digtype2cubage REAL, digtype3cubage REAL, digtype4cubage REAL,
  fillareabeforevary REAL, digareabeforevary REAL, fillareaaftervary REAL, digareaaftervary REAL,
  filldigtype INTEGER, grasswidth REAL);
CREATE TABLE point (pegid INTEGER NOT NULL, lineno INTEGER NOT NULL, pointno INTEGER,
  abheight REAL, heighttozero REAL, heighttopre REAL, widthtozero REAL, widthtopre REAL,
  ifleftextend BOOLEAN NOT NULL DEFAULT 0, ifrightextend BOOLEAN NOT NULL DEFAULT 0,
  iscompart BOOLEAN NOT NULL DEFAULT 0, isdesedge BOOLEAN NOT NULL DEFAULT 0, desparatype INTEGER);
CREATE TABLE drain (pegid INTEGER PRIMARY KEY,
  lbottomwidth REAL, linnergrade REAL, linnerheight REAL, loutergrade REAL, lslopefoottodrainwidth REAL,
  rbottomwidth REAL, rinnergrade REAL, rinnerheight REAL, routergrade REAL, rslopefoottodrainwidth REAL,
  lslopefoottodraingrade REAL, rslopefoottodraingrade REAL, lrnnerPointHeight REAL, rinnerPointHeight REAL,
  leftDtnInnerWidth REAL, leftOuterHeight REAL, leftDtnGrade REAL,
  rightDtnInnerWidth REAL, rightOuterHeight REAL, rightDtnGrade REAL);
CREATE TABLE catchwater (pegid INTEGER PRIMARY KEY,
  lbottomwidth REAL, linnergrade REAL, linnerheight REAL, loutergrade REAL, lslopetoptocatch REAL,
  rbottomwidth REAL, rinnergrade REAL, rinnerheight REAL, routergrade REAL, rslopetoptocatch REAL,
  lslopetoptocatchgrade REAL, rslopetoptocatchgrade REAL);
CREATE TABLE sidechimb (pegid INTEGER PRIMARY KEY,
  lbottomwidth REAL, linnergrade REAL, linnerheight REAL, loutergrade REAL, louterheight REAL,
  rbottomwidth REAL, rinnergrade REAL, rinnerheight REAL, routergrade REAL, routerheight REAL);
CREATE TABLE sideslope (pegid INTEGER PRIMARY KEY,
  ldigslopepara TEXT, lfillslopepara TEXT, rdigslopepara TEXT, rfillslopepara TEXT);
CREATE TABLE keepoutwall (pegid INTEGER PRIMARY KEY,
  lpoiseweightstagewidth REAL, lwallbackgrade REAL, lwallbottomgrade REAL, lwallchestgrade REAL,
  lwallheighth1 REAL, lwallheighth2 REAL, lwalltoeheight REAL, lwalltoewidth REAL,
  lwalltopheight REAL, lwalltopwidth REAL,
  rpoiseweightstagewidth REAL, rwallbackgrade REAL, rwallbottomgrade REAL, rwallchestgrade REAL,
  rwallheighth1 REAL, rwallheighth2 REAL, rwalltoeheight REAL, rwalltoewidth REAL,
  rwalltopheight REAL, rwalltopwidth REAL);
CREATE TABLE structurelayer (pegid INTEGER PRIMARY KEY,
  lfirstslotheight REAL, lfirstslotwidth REAL, lsecondslotheight REAL, lslottolbaseedge REAL,
  rfirstslotheight REAL, rfirstslotwidth REAL, rsecondslotheight REAL, rslottorbaseedge REAL,
  lthirdslotheight REAL, rthirdslotheight REAL, lsecondslotwidth REAL, rsecondslotwidth REAL,
  ifcaldustshoulder BOOLEAN NOT NULL DEFAULT 0);
CREATE TABLE twosurface (pegid INTEGER PRIMARY KEY, contracttype INTEGER, inputtype INTEGER, ishalfsurface INTEGER,
  lrigshgrade REAL, lrigshwidth REAL, lrigshx REAL, lrigshy REAL,
  lsoftshgrade REAL, lsoftshwidth REAL, lsoftshx REAL, lsoftshy REAL,
  lsurfacegrade REAL, lsurfacewidth REAL, lsurfacex REAL, lsurfacey REAL, midheight REAL, midwidth REAL,
  rrigshgrade REAL, rrigshwidth REAL, rrigshx REAL, rrigshy REAL,
  rsoftshgrade REAL, rsoftshwidth REAL, rsoftshx REAL, rsoftshy REAL,
  rsurfacegrade REAL, rsurfacewidth REAL, rsurfacex REAL, rsurfacey REAL);
CREATE TABLE mutisurface (pegid INTEGER PRIMARY KEY, surfacenum INTEGER, inputtype INTEGER,
  lbikesurgrade REAL, lbikesurwidth REAL, lbikesurx REAL, lbikesury REAL, lcompartheight REAL, lcompartwidth REAL,
  lenginesurgrade REAL, lenginesurwidth REAL, lenginesurx REAL, lenginesury REAL,
  rbikesurgrade REAL, rbikesurwidth REAL, rbikesurx REAL, rbikesury REAL, rcompartheight REAL, rcompartwidth REAL,
  renginesurgrade REAL, renginesurwidth REAL, renginesurx REAL, renginesury REAL, midheight REAL, midwidth REAL);
CREATE INDEX ix_conmanager ON conmanager(operatorid, contractid);
CREATE INDEX ix_subconmanager ON subconmanager(operatorid, subcontractid);
CREATE INDEX ix_subcontract ON subcontract(contractid);
CREATE INDEX ix_peg_sub ON peg(subcontractid, rowno);
CREATE INDEX ix_peg_no ON peg(pegno);
CREATE INDEX ix_slopepeg ON slopepeg(subcontractid, rowno);
CREATE INDEX ix_prochange ON prochange(contractid, rowno);
CREATE INDEX ix_line ON line(pegid, lineno);   -- not unique
CREATE INDEX ix_point ON point(pegid, lineno, pointno);   -- not unique: points may repeat
-- Jet stores every non-zero Yes/No value as -1; rows imported from an EM2 file carry 1 (isbreakpeg=-1 is queried).
CREATE TRIGGER peg_yesno AFTER INSERT ON peg BEGIN
  UPDATE peg SET isbed=-(isbed<>0), isbreakpeg=-(isbreakpeg<>0), isvary=-(isvary<>0), haveconsline=-(haveconsline<>0),
    havedespara=-(havedespara<>0), havesurface=-(havesurface<>0), havesideslope=-(havesideslope<>0),
    havestructure=-(havestructure<>0), havedrain=-(havedrain<>0), havecatchwater=-(havecatchwater<>0),
    havesidechimb=-(havesidechimb<>0), havewall=-(havewall<>0)
  WHERE pegid=NEW.pegid;
END;
-- The system manager, so that a first login is possible.
INSERT INTO operator(operatorname,passwords,issysmanager,logdate,contractid,subcontractid,pegid,disposaltype)
  VALUES('admin','',-1,datetime('now','localtime'),-1,-1,-1,0);

-- Jet's relationship between line and point cascades: a line's points go with it, and follow it when
-- it is renumbered (CTraPeg renumbers construction lines with "Update line Set lineno = ...").
CREATE TRIGGER line_delete_points AFTER DELETE ON line BEGIN
  DELETE FROM point WHERE pegid=OLD.pegid AND lineno=OLD.lineno;
END;
CREATE TRIGGER line_renumber_points AFTER UPDATE OF lineno ON line BEGIN
  UPDATE point SET lineno=NEW.lineno WHERE pegid=OLD.pegid AND lineno=OLD.lineno;
END;
