CREATE TABLE Client (cltClientID TEXT PRIMARY KEY, cltRev INTEGER, cltShort TEXT, cltName TEXT);
CREATE TABLE Customer (cusCustomerID TEXT PRIMARY KEY, cusRev INTEGER, cusShort TEXT, cusName TEXT);
CREATE TABLE Employee (empEmployeeID TEXT PRIMARY KEY, empRev INTEGER, empShort TEXT, empName TEXT, empNTuser TEXT, empPw TEXT,
  empIsAdmin BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, empIsSupervisor BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
CREATE TABLE Contract (cctContractID TEXT PRIMARY KEY, cctRev INTEGER, cctShort TEXT, cctDescription TEXT, cctCustomerID TEXT);
CREATE TABLE Task (tskTaskID TEXT PRIMARY KEY, tskRev INTEGER, tskTaskIDSuper TEXT, tskTaskIDMain TEXT, tskStatus TEXT,
  tskEmployeeIDDoer TEXT, tskShort TEXT, tskTextIDProblem TEXT, tskTextIDSolution TEXT, tskPriority INTEGER,
  tskWorkTime INTEGER, tskDateEntered DATETIME, tskDateFinished DATETIME, tskDateTarget DATETIME);
CREATE TABLE MainTaskInfo (mtiTaskID TEXT PRIMARY KEY, mtiRev INTEGER, mtiCustomerID TEXT, mtiContractID TEXT, mtiEmployeeIDSupervisor TEXT);
CREATE TABLE WorkUnit (wunWorkUnitID TEXT PRIMARY KEY, wunRev INTEGER, wunTaskID TEXT, wunTitle TEXT, wunText TEXT, wunWorkTime INTEGER);
CREATE TABLE LongTextMain (ltxTextID TEXT PRIMARY KEY, ltxRev INTEGER, ltxText TEXT);
CREATE TABLE IdFactory (idfKey TEXT PRIMARY KEY, idfValue INTEGER, idfOwner TEXT);
CREATE VIEW superEmployee AS SELECT empEmployeeID AS superEmpEmployeeID, empRev AS superEmpRev, empShort AS superEmpShort,
  empName AS superEmpName, empNTuser AS superEmpNTuser, empPw AS superEmpPw, empIsAdmin AS superEmpIsAdmin,
  empIsSupervisor AS superEmpIsSupervisor FROM Employee;
CREATE VIEW doerEmployee AS SELECT empEmployeeID AS doerEmpEmployeeID, empRev AS doerEmpRev, empShort AS doerEmpShort,
  empName AS doerEmpName, empNTuser AS doerEmpNTuser, empPw AS doerEmpPw, empIsAdmin AS doerEmpIsAdmin,
  empIsSupervisor AS doerEmpIsSupervisor FROM Employee;
