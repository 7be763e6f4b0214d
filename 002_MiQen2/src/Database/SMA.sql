-- SMA.sql: the program's device database (MyApp.Database_SMA) kept as text.
-- The build runs it through sqlite3 into $(OutDir)MiQen2.mdb (target BuildDeviceDatabase in
-- MiQen2.vbproj). It holds the tables and columns the code reads (BazaDevices, ObjMainSettings,
-- objProcent100, objMeasurements/objMeasGraphis, clsMemory, objFtpFile) in their plainest form,
-- with rows for one device type, MX350 (gama MXG, group MX), on which every device job can run.
-- Yes/No columns are BIT (1 / 0), which the OleDb stand-in reads back as Boolean.
-- Names shown to the user come from the language resources, keyed by these values:
--   SettTreeNodes.Key -> Res80_<Key>; ComboSettings -> Res90_<Group as 3 digits>_<ResKey>;
--   MeasurementsGroup.Key -> Group_<Key>; MeasurementsAll.Key -> Meas_<Key>, Unit -> Res26_Unit_<Unit>;
--   SettingsAll.ResName/ToolTip -> Sett_<ResName>/TT_<ToolTip>; Ftp_Folders.Group -> Res16_MyDev_ExtFtp_<Group>,
--   SubGroup -> Res16_MyDev_ExtSub_<SubGroup>; Q_Params.ShowAbs/ShowPercent -> Res86_Val_<...>.
--
-- Register map of the MX350 (what an instrument of this type answers). Register texts are two
-- ASCII characters per register, high byte first; numbers are 16-bit unsigned unless said.
--   FC4 30001-30004  type text "MX350   "          (identity block 30001-30013, read at every connect)
--       30005-30008  serial number, 8 characters    (gama SerN_Reg/SerN_Len)
--       30009        software version, 105 = 1.05   (gama VerS_Reg, VerS_Dec SoftVer)
--       30010        hardware version; 30011-30013 0
--       30050        active communication port, 1   (gama Active_Port; selects Comm_Reg(1))
--       30101-30103  U1..U3 in 0.1 V;  30104-30106 I1..I3 in mA;
--       30107-30109  angles U1-U2, U2-U3, U3-U1 in 0.1 deg (signed);
--       30110-30112  angles U-I per phase in 0.1 deg (signed); 30113 P total in W (signed);
--       30114        frequency in 0.01 Hz
--       30301        password level now unlocked: 0 locked, 1 or 2   (gama Pass_Read)
--       30601-30681  the quality report running now (81 registers): 30603-30604 start date, 30605-30606
--                    end date (T10), from 30610 a period value and a year value per register pair
--                    (frequency, then U1..U3 in % * 100), which become the two halves of a record
--       31001        memory size; 31002-31005 device clock (T9 time 2 regs, T10 date 2 regs);
--       31006-31009  date of the last official reading (same form); 31010 block size;
--       31011        memory status flags (bit n-1 set = part n can't be formatted);
--       31012        roll flags (bit n-1 set = part n is a ring that has wrapped)
--       part n (n = 1 recorder A, 5 alarms, 6 anomalies, 8 quality reports) at 31020 + 10*(n-1):
--         +0 part type (1 recorder, 2 alarms, 3 anomalies, 4 quality report), +1..+2 records (size),
--         +3 record size in characters, +4 interval in minutes, +5..+6 write position, +7..+8 used records
--       memory contents are read with the custom function 'D' (memory type 2)
--   FC3/6/16 40001       connection (1 = 1W, 2 = 2W, 3 = 3W, 4 = 3Wb, 5 = 4W)
--       40002-40005  VT primary, VT secondary, CT primary, CT secondary (V, V, A, A)
--       40006-40007  VT and CT range in % * 100 (10000)
--       40008-40009  voltage and current calibration (V, A)
--       40013        command: 256 resets min/max, 4096 resets alarms (written by the program)
--       40015        external relay 0/1 (written by the program)
--       40021        I/O slot 1 module (1 analogue output); 40022 I/O slot 2 module (9 analogue input)
--       40023        analogue output 1 parameter; 40024-40031 analogue output 1: signal, break points + 1, 3 x (X%, Y%) * 100
--       40032        analogue input 2 kind (1 mA, 2 V, 3 resistance); 40033-40038 analogue input 2:
--                    range, unit text (2 regs), exponent, min * 100, max * 100
--       40039        analogue pointer type (1, 2 normal; 3, 4 bipolar); 40040-40043 analogue pointer: parameter, zero, max, min (% * 100)
--       40101-40105  port 1: address, baud index, stop bits, parity, data bits   (gama Comm_Reg(1), Comm_Type 2)
--       40111-40115  port 2: the same                                             (gama Comm_Reg(2))
--       40121-40122  IP address (2 regs, one byte each); 40123 IP port
--       40131-40133  display: three parameters on the custom screen
--       40134        push-button delay (s, 0 off, 65535 never); 40135-40137 display options
--       40141-40144  date and time (T9 time 2 regs, T10 date 2 regs; 0000 in the year = keep)
--       40151-40152  maximum demand: interval (min), mode
--       40161-40180  description, 40 characters (gama Desc_Reg/Desc_Len)
--       40181-40200  location, 40 characters    (gama Loc_Reg/Loc_Len)
--       40241-40250  GSM number, 20 characters; 40620-40621 voltage limits (Q_Limit)
--       40301-40302  password entry, 4 letters; writing the right one unlocks (gama Pass_Write, FC16)
--       40303-40304  password level 1; 40305-40306 password level 2 (4 letters, "AAAA" = none)
--       40350        alarm enable bits (bit n-1 = alarm n); 40351-40353 alarm 1, 40354-40356 alarm 2:
--                    parameter, flags (bit 6 compare >, bit 7 function), limit in % * 100 (signed)
--       40401        recorder A parameter count (0..4); 40402 recorder A interval (min);
--       40403-40410  recorder A parameters 1..4: parameter, function
--       40411        recorder B parameter count (0); 40412 recorder B interval (min)
--       40421        memory size (kB); 40422 block size (bytes); 40423-40427 memory division in blocks:
--                    A, B, then (without parts C and D) anomalies and quality reports, then alarms
--       40501        save command: 1 save, 4 restart communication   (device SaveCommandReg)
--       40502        memory format: bit n-1 formats part n           (gama Memory_Clear)
--       40601        quality standard (1 EN 50160; 0 none, no reports are kept); 40602 quality period (weeks);
--                    40603 frequency (0 = 50 Hz);
--       40604        nominal voltage (V); 40605 quality connection; 40606 quality system (0..3);
--       40607-40608  required quality of the frequency: % * 100, period; 40609-40610 the same of the voltage
--   Parameters (RAO, used by alarms, recorder, analogue output, display): 1 U1, 2 U2, 3 U3, 4 I1,
--   5 I2, 6 I3, 7 P, 8 f.

-- Device groups, families (gamas) and device types, read by LoadDevices.
CREATE TABLE DevGroups ("Group" TEXT PRIMARY KEY, "Index" INTEGER, Text TEXT, Image TEXT,
  Simulation BIT, Upgrades BIT);
INSERT INTO DevGroups VALUES ('MX', 1, 'Measuring instruments', 'MIQEN', 1, 1);

CREATE TABLE DevGamas (Gama TEXT PRIMARY KEY, Type_Dec TEXT, SerN_Dec TEXT, VerS_Dec TEXT,
  InterType TEXT, Info_Mode INTEGER, Type_Len INTEGER, SerN_Reg INTEGER, SerN_Len INTEGER,
  VerS_Reg INTEGER, VerS_Len INTEGER, Pass_Type INTEGER, Pass_Write INTEGER, Pass_Read INTEGER,
  Pass_ReadNiz INTEGER, Memory_Clear INTEGER, Comm_Type INTEGER, Comm_Len INTEGER, Comm_Max INTEGER,
  Desc_Len INTEGER, Loc_Len INTEGER, Active_Port INTEGER, Comm_Reg0 INTEGER, Comm_Reg1 INTEGER,
  Comm_Reg2 INTEGER, Desc_Reg INTEGER, Loc_Reg INTEGER, MaxRegRead INTEGER, Beep BIT,
  SuperCap BIT, AnalogueInputType INTEGER);
INSERT INTO DevGamas VALUES ('MXG', 'Str', 'Str', 'SoftVer', 'MC7X4', 0, 4, 30005, 4, 30009, 1,
  1, 40301, 30301, 1, 40502, 2, 5, 7, 20, 20, 30050, 0, 40101, 40111, 40161, 40181, 64, 1, 0, 0);

CREATE TABLE Devices (TypeOM TEXT PRIMARY KEY, "Index" INTEGER, Type TEXT, Gama TEXT, "Group" TEXT,
  Image TEXT, TableSett TEXT, TableMeas TEXT, MeasPage TEXT, TableIO_Config TEXT, Flag TEXT,
  TableRAO TEXT, InterStyle TEXT, Manufactor TEXT, ClassA TEXT, PCsoft TEXT, Manual TEXT,
  Simulation INTEGER, Upgrades INTEGER, HarmonicMax INTEGER, InterAlarms INTEGER,
  QualityReportStyle INTEGER, Memory INTEGER, SaveCommandReg INTEGER, CheckAddress BIT,
  FTP_Download BIT, HTML_ToolTip BIT);
INSERT INTO Devices VALUES ('MX350', 1, 'MX350', 'MXG', 'MX', 'MIQEN', 'MX', 'MX', 'MX', 'MX', '',
  'MX', 'MX350', 'Stand-in', 'A', 'MIQEN2', 'MX350.txt', 1, 1, 31, 32, 1, 2, 40501, 1, 1, 0);

-- Settings tree node kinds (image and whether a branch can be downloaded alone).
CREATE TABLE SettTreeNodes (Key TEXT PRIMARY KEY, Image TEXT, GroupDownload BIT);
INSERT INTO SettTreeNodes VALUES ('General', 'General', 1);
INSERT INTO SettTreeNodes VALUES ('Connect', 'Connect', 1);
INSERT INTO SettTreeNodes VALUES ('Comm', 'Comm', 0);
INSERT INTO SettTreeNodes VALUES ('Display', 'Display', 1);
INSERT INTO SettTreeNodes VALUES ('Security', 'Security', 0);
INSERT INTO SettTreeNodes VALUES ('DateTime', 'DateTime', 0);
INSERT INTO SettTreeNodes VALUES ('IO', 'IO', 1);
INSERT INTO SettTreeNodes VALUES ('IOmodule_01', 'IOmodule', 1);
INSERT INTO SettTreeNodes VALUES ('IOmodule_02', 'IOmodule', 1);
INSERT INTO SettTreeNodes VALUES ('Alarm', 'Alarm', 1);
INSERT INTO SettTreeNodes VALUES ('Memory', 'Memory', 1);
INSERT INTO SettTreeNodes VALUES ('Recorder', 'Recorder', 1);
INSERT INTO SettTreeNodes VALUES ('Quality', 'Quality', 1);
INSERT INTO SettTreeNodes VALUES ('MemoryInfo', 'Memory', 0);

-- Settings tree of each settings table (parents before children).
CREATE TABLE SettTree (TableSett TEXT, "Index" INTEGER, Key TEXT, Relative TEXT, ConfigKey TEXT,
  ConfigValue TEXT);
INSERT INTO SettTree VALUES ('MX', 1, 'General', 'Type', NULL, NULL);
INSERT INTO SettTree VALUES ('MX', 2, 'Connect', 'Type', NULL, NULL);
INSERT INTO SettTree VALUES ('MX', 3, 'Comm', 'Type', NULL, NULL);
INSERT INTO SettTree VALUES ('MX', 4, 'Display', 'Type', NULL, NULL);
INSERT INTO SettTree VALUES ('MX', 5, 'Security', 'Type', NULL, NULL);
INSERT INTO SettTree VALUES ('MX', 6, 'DateTime', 'Type', NULL, NULL);
INSERT INTO SettTree VALUES ('MX', 7, 'IO', 'Type', NULL, NULL);
INSERT INTO SettTree VALUES ('MX', 8, 'IOmodule_01', 'IO', 'I_Out_01', 'FFFF');
INSERT INTO SettTree VALUES ('MX', 9, 'IOmodule_02', 'IO', 'I_Out_02', 'FFFF');
INSERT INTO SettTree VALUES ('MX', 10, 'Alarm', 'Type', NULL, NULL);
INSERT INTO SettTree VALUES ('MX', 11, 'Memory', 'Type', NULL, NULL);
INSERT INTO SettTree VALUES ('MX', 12, 'Recorder', 'Memory', NULL, NULL);
INSERT INTO SettTree VALUES ('MX', 13, 'Quality', 'Type', NULL, NULL);

-- Settings of settings table MX. The column named after a device type (MX350) says which types
-- have the row; Meas, Minfo, Memo pick the rows for live measurements, memory info and the
-- settings stored with a memory reading. EditCnt picks the editor (Combo/Text inline, others
-- through Obrazec.ShowEditForm). DwldType 6 writes each register (FC6), 16 the block (FC16).
-- For a Combo row Max is the mask of the values its list offers (bit n set: value n).
CREATE TABLE Sett_MX ("Index" INTEGER, Key TEXT, GroupKey TEXT, Start INTEGER, Len INTEGER,
  DecReg TEXT, DecText TEXT, Refresh BIT, Visible BIT, EditCnt TEXT, Min REAL, Max REAL,
  DecMest INTEGER, Dwld BIT, DwldType INTEGER, File BIT, LockMID BIT, Action1 TEXT,
  Flag1 TEXT, Action2 TEXT, Flag2 TEXT, Rindex INTEGER, PwdLevel INTEGER, Chk_Con BIT,
  MsgBox INTEGER, SW INTEGER, Meas BIT, Minfo BIT, Memo BIT, MX350 BIT);
-- identity (shown under the device node)
INSERT INTO Sett_MX VALUES (1, 'I_SerNo', 'Type', 30005, 4, 'Str', 'Text', 0, 1, NULL, 0, 8, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 1, 0, 0, 0, 0, 1, 0, 1, 1);
INSERT INTO Sett_MX VALUES (2, 'I_SoftVer', 'Type', 30009, 1, 'Int', 'SoftVer', 0, 1, NULL, 0, 0, 0, 0, 6, 1, 0, 'SetP100', NULL, NULL, NULL, 1, 0, 0, 0, 0, 1, 0, 1, 1);
INSERT INTO Sett_MX VALUES (3, 'I_HardVer', 'Type', 30010, 1, 'Int', 'SoftVer', 0, 1, NULL, 0, 0, 0, 0, 6, 1, 0, NULL, NULL, NULL, NULL, 1, 0, 0, 0, 0, 0, 0, 1, 1);
-- connection (values that Proc100 scales percentages with)
INSERT INTO Sett_MX VALUES (10, 'C_Connect', 'Connect', 40001, 1, 'Int', 'cbx_Connect', 0, 1, 'Combo', 1, 62, 0, 1, 6, 1, 0, 'SetP100', NULL, NULL, NULL, 2, 1, 1, 0, 0, 1, 0, 1, 1);
INSERT INTO Sett_MX VALUES (11, 'C_V_Prim', 'Connect', 40002, 1, 'Int', 'Reg', 0, 1, 'CmbTxt', 1, 65000, 0, 1, 6, 1, 0, 'SetP100', NULL, NULL, NULL, 2, 1, 0, 0, 0, 1, 0, 1, 1);
INSERT INTO Sett_MX VALUES (12, 'C_V_Sec', 'Connect', 40003, 1, 'Int', 'Reg', 0, 1, 'CmbTxt', 1, 500, 0, 1, 6, 1, 0, 'SetP100', NULL, NULL, NULL, 2, 1, 0, 0, 0, 1, 0, 1, 1);
INSERT INTO Sett_MX VALUES (13, 'C_A_Prim', 'Connect', 40004, 1, 'Int', 'Reg', 0, 1, 'CmbTxt', 1, 65000, 0, 1, 6, 1, 0, 'SetP100', NULL, NULL, NULL, 2, 1, 0, 0, 0, 1, 0, 1, 1);
INSERT INTO Sett_MX VALUES (14, 'C_A_Sec', 'Connect', 40005, 1, 'Int', 'Reg', 0, 1, 'CmbTxt', 1, 5, 0, 1, 6, 1, 0, 'SetP100', NULL, NULL, NULL, 2, 1, 0, 0, 0, 1, 0, 1, 1);
INSERT INTO Sett_MX VALUES (15, 'C_V_Range', 'Connect', 40006, 1, 'Int', 'Reg/100', 0, 0, NULL, 0, 0, 2, 0, 6, 1, 0, 'SetP100', NULL, NULL, NULL, 2, 1, 0, 0, 0, 1, 0, 1, 1);
INSERT INTO Sett_MX VALUES (16, 'C_A_Range', 'Connect', 40007, 1, 'Int', 'Reg/100', 0, 0, NULL, 0, 0, 2, 0, 6, 1, 0, 'SetP100', NULL, NULL, NULL, 2, 1, 0, 0, 0, 1, 0, 1, 1);
INSERT INTO Sett_MX VALUES (17, 'I_V_Calib', 'Connect', 40008, 1, 'Int', 'Reg', 0, 1, NULL, 0, 0, 0, 0, 6, 1, 0, 'SetP100', NULL, NULL, NULL, 2, 1, 0, 0, 0, 1, 0, 1, 1);
INSERT INTO Sett_MX VALUES (18, 'I_A_Calib', 'Connect', 40009, 1, 'Int', 'Reg', 0, 1, NULL, 0, 0, 0, 0, 6, 1, 0, 'SetP100', NULL, NULL, NULL, 2, 1, 0, 0, 0, 1, 0, 1, 1);
-- I/O slots: module kind drives the IO tree (Cfg_IO)
INSERT INTO Sett_MX VALUES (20, 'I_Out_01', 'IO', 40021, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 1, 0, 'Cfg_IO', NULL, NULL, NULL, 2, 1, 0, 0, 0, 0, 0, 0, 1);
INSERT INTO Sett_MX VALUES (21, 'I_Out_02', 'IO', 40022, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 1, 0, 'Cfg_IO', NULL, NULL, NULL, 2, 1, 0, 0, 0, 0, 0, 0, 1);
INSERT INTO Sett_MX VALUES (22, 'O_An1_Par', 'IOmodule_01', 40023, 1, 'Int', 'OutParam', 0, 1, 'CmbPar', 0, 0, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 2, 1, 0, 0, 0, 0, 0, 0, 1);
INSERT INTO Sett_MX VALUES (23, 'O_An1_BP', 'IOmodule_01', 40024, 8, 'Int', 'AnOut_BP', 0, 1, 'S_AnOut', 0, 0, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 2, 1, 0, 0, 0, 0, 0, 0, 1);
INSERT INTO Sett_MX VALUES (24, 'O_Ain2_Type', 'IOmodule_02', 40032, 1, 'Int', 'cbx_AnInType', 0, 1, NULL, 0, 0, 0, 0, 6, 1, 0, NULL, NULL, NULL, NULL, 2, 1, 0, 0, 0, 0, 0, 0, 1);
INSERT INTO Sett_MX VALUES (25, 'O_Ain2_Fun', 'IOmodule_02', 40033, 6, 'Int', 'AnInput', 0, 1, 'S_AnIn', 0, 0, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 2, 1, 0, 0, 0, 0, 0, 0, 1);
INSERT INTO Sett_MX VALUES (26, 'O_AP1_Type', 'Display', 40039, 1, 'Int', 'cbx_APType', 0, 1, 'Combo', 0, 10, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 2, 1, 0, 0, 0, 0, 0, 0, 1);
INSERT INTO Sett_MX VALUES (27, 'O_AP1', 'Display', 40040, 4, 'Int', 'AnPointer', 0, 1, 'S_AnPnt', 0, 0, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 2, 1, 0, 0, 0, 0, 0, 0, 1);
-- communication
INSERT INTO Sett_MX VALUES (30, 'I_Comm', 'Comm', 40101, 5, 'Int', 'Comm7', 0, 1, 'S_Comm', 0, 255, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 3, 1, 1, 0, 0, 0, 0, 0, 1);
INSERT INTO Sett_MX VALUES (31, 'K_Adr_IP', 'Comm', 40121, 2, 'Int', 'AddressIP', 0, 1, 'S_IpAdr', 0, 0, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 3, 1, 0, 0, 0, 0, 0, 0, 1);
INSERT INTO Sett_MX VALUES (32, 'K_Port_IP', 'Comm', 40123, 1, 'Int', 'Reg', 0, 1, 'Text', 1, 65535, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 3, 1, 0, 0, 0, 0, 0, 0, 1);
-- display
INSERT INTO Sett_MX VALUES (40, 'LCD_Params', 'Display', 40131, 3, 'Int', 'CustScreen', 0, 1, 'S_LCD', 0, 0, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 4, 1, 0, 0, 0, 0, 0, 0, 1);
INSERT INTO Sett_MX VALUES (41, 'KP_Delay', 'Display', 40134, 1, 'Int', 'PushDelay', 0, 1, 'S_Cmb+', 0, 3600, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 4, 1, 0, 0, 0, 0, 0, 0, 1);
INSERT INTO Sett_MX VALUES (42, 'D_Options', 'Display', 40135, 3, 'Int', 'cbx_OnOff', 0, 1, 'S_Cmb3', 0, 1, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 4, 1, 0, 0, 0, 0, 0, 0, 1);
INSERT INTO Sett_MX VALUES (43, 'E_MaxDem', 'Display', 40151, 2, 'Int', 'MaxDem7', 0, 1, 'S_MaxDem', 1, 255, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 4, 1, 0, 0, 0, 0, 0, 0, 1);
-- date and time
INSERT INTO Sett_MX VALUES (50, 'S_DateTime', 'DateTime', 40141, 4, 'Int', 'DateTime', 1, 1, 'S_Dtime', 0, 0, 0, 1, 6, 0, 0, NULL, NULL, NULL, NULL, 4, 1, 0, 0, 0, 0, 0, 0, 1);
-- general texts
-- memory type 2: S_Desc5 is the description, S_Desc1 the location (objPageReport)
INSERT INTO Sett_MX VALUES (60, 'S_Desc5', 'General', 40161, 20, 'Str', 'Text', 0, 1, 'Text', 0, 40, 0, 1, 16, 1, 0, NULL, NULL, NULL, NULL, 5, 1, 0, 0, 0, 0, 0, 1, 1);
INSERT INTO Sett_MX VALUES (61, 'S_Desc1', 'General', 40181, 20, 'Str', 'Text', 0, 1, 'Text', 0, 40, 0, 1, 16, 1, 0, NULL, NULL, NULL, NULL, 5, 1, 0, 0, 0, 0, 0, 1, 1);
INSERT INTO Sett_MX VALUES (62, 'S_GsmNo', 'General', 40241, 10, 'Str', 'GsmNo', 0, 1, 'S_TxtCmb', 0, 20, 0, 1, 16, 1, 0, NULL, NULL, NULL, NULL, 5, 1, 0, 0, 0, 0, 0, 0, 1);
INSERT INTO Sett_MX VALUES (117, 'Q_Limit', 'Quality', 40620, 2, 'Int', 'Q_Limit', 0, 1, 'S_Txt2', 0, 100, 2, 1, 16, 1, 0, NULL, NULL, NULL, NULL, 9, 1, 0, 0, 0, 0, 0, 1, 1);
-- passwords
INSERT INTO Sett_MX VALUES (70, 'P_Pass1', 'Security', 40303, 2, 'Str', 'Password', 0, 1, 'S_Pass', 0, 4, 0, 1, 16, 0, 0, NULL, NULL, NULL, NULL, 6, 1, 0, 0, 0, 0, 0, 0, 1);
INSERT INTO Sett_MX VALUES (71, 'P_Pass2', 'Security', 40305, 2, 'Str', 'Password', 0, 1, 'S_Pass', 0, 4, 0, 1, 16, 0, 0, NULL, NULL, NULL, NULL, 6, 2, 0, 0, 0, 0, 0, 0, 1);
-- alarms
INSERT INTO Sett_MX VALUES (80, 'A_Flag', 'Alarm', 40350, 1, 'Int', 'ccb_Alarms', 0, 1, 'S_ChkLst', 0, 3, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 7, 1, 0, 0, 0, 1, 0, 1, 1);
INSERT INTO Sett_MX VALUES (81, 'A_Alarm1', 'Alarm', 40351, 3, 'Int', 'Alarms', 0, 1, 'S_Alarm', 0, 1, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 7, 1, 0, 0, 0, 1, 0, 1, 1);
INSERT INTO Sett_MX VALUES (82, 'A_Alarm2', 'Alarm', 40354, 3, 'Int', 'Alarms', 0, 1, 'S_Alarm', 0, 1, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 7, 1, 0, 0, 0, 1, 0, 1, 1);
-- recorder and memory division
INSERT INTO Sett_MX VALUES (90, 'M_Count_A', 'Recorder', 40401, 1, 'Int', 'Reg', 0, 1, 'Text', 0, 4, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 8, 1, 0, 1, 0, 0, 0, 1, 1);
INSERT INTO Sett_MX VALUES (91, 'M_Time_A', 'Recorder', 40402, 1, 'Int', 'Reg', 0, 1, 'CmbTxt', 1, 60, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 8, 1, 0, 0, 0, 0, 0, 1, 1);
INSERT INTO Sett_MX VALUES (92, 'M_Rec_A1', 'Recorder', 40403, 2, 'Int', 'MemoryRec', 0, 1, 'S_MemRec', 0, 31, 0, 1, 6, 1, 0, 'M_Count_A', '1', NULL, NULL, 8, 1, 0, 0, 0, 0, 0, 1, 1);
INSERT INTO Sett_MX VALUES (93, 'M_Rec_A2', 'Recorder', 40405, 2, 'Int', 'MemoryRec', 0, 1, 'S_MemRec', 0, 31, 0, 1, 6, 1, 0, 'M_Count_A', '2', NULL, NULL, 8, 1, 0, 0, 0, 0, 0, 1, 1);
INSERT INTO Sett_MX VALUES (94, 'M_Rec_A3', 'Recorder', 40407, 2, 'Int', 'MemoryRec', 0, 1, 'S_MemRec', 0, 31, 0, 1, 6, 1, 0, 'M_Count_A', '3', NULL, NULL, 8, 1, 0, 0, 0, 0, 0, 1, 1);
INSERT INTO Sett_MX VALUES (95, 'M_Rec_A4', 'Recorder', 40409, 2, 'Int', 'MemoryRec', 0, 1, 'S_MemRec', 0, 31, 0, 1, 6, 1, 0, 'M_Count_A', '4', NULL, NULL, 8, 1, 0, 0, 0, 0, 0, 1, 1);
INSERT INTO Sett_MX VALUES (96, 'M_Count_B', 'Recorder', 40411, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 1, 0, NULL, NULL, NULL, NULL, 8, 1, 0, 0, 0, 0, 0, 1, 1);
INSERT INTO Sett_MX VALUES (97, 'M_Time_B', 'Recorder', 40412, 1, 'Int', 'Reg', 0, 1, 'CmbTxt', 1, 60, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 8, 1, 0, 0, 0, 0, 0, 1, 1);
INSERT INTO Sett_MX VALUES (98, 'M_Memory', 'Memory', 40421, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 1, 0, NULL, NULL, NULL, NULL, 8, 1, 0, 0, 0, 0, 0, 1, 1);
INSERT INTO Sett_MX VALUES (99, 'I_Blocks', 'Memory', 40422, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 1, 0, NULL, NULL, NULL, NULL, 8, 1, 0, 0, 0, 0, 0, 1, 1);
INSERT INTO Sett_MX VALUES (100, 'M_Div', 'Memory', 40423, 5, 'Int', 'MemDiv7', 0, 1, 'S_MemDiv', 0, 0, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 8, 1, 0, 1, 0, 0, 0, 1, 1);
-- power quality
INSERT INTO Sett_MX VALUES (110, 'Q_Standard', 'Quality', 40601, 1, 'Int', 'cbx_Qstandard', 0, 1, 'Combo', 1, 2, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 9, 1, 0, 0, 0, 0, 0, 1, 1);
INSERT INTO Sett_MX VALUES (111, 'Q_Period', 'Quality', 40602, 1, 'Int', 'Reg', 0, 1, 'Text', 1, 52, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 9, 1, 0, 0, 0, 0, 0, 1, 1);
INSERT INTO Sett_MX VALUES (112, 'Q_Frequency', 'Quality', 40603, 1, 'Int', 'cbx_Qfreq', 0, 1, 'Combo', 0, 3, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 9, 1, 0, 0, 0, 0, 0, 1, 1);
INSERT INTO Sett_MX VALUES (113, 'Q_Voltage', 'Quality', 40604, 1, 'Int', 'Reg', 0, 1, 'Text', 50, 1000, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 9, 1, 0, 0, 0, 0, 0, 1, 1);
INSERT INTO Sett_MX VALUES (114, 'Q_Connect', 'Quality', 40605, 1, 'Int', 'cbx_QConnV', 0, 1, 'Combo', 0, 3, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 9, 1, 0, 0, 0, 1, 0, 1, 1);
INSERT INTO Sett_MX VALUES (115, 'Q_System', 'Quality', 40606, 1, 'Int', 'cbx_Qsyst', 0, 1, 'Combo', 0, 15, 0, 1, 6, 1, 0, NULL, NULL, NULL, NULL, 9, 1, 0, 0, 0, 0, 0, 1, 1);
INSERT INTO Sett_MX VALUES (116, 'Q_Frek_Kak1', 'Quality', 40607, 2, 'Int', 'Q_Quality', 0, 1, 'S_Txt+', 0, 100, 2, 1, 6, 1, 0, NULL, 'True', NULL, NULL, 9, 1, 0, 0, 0, 0, 0, 1, 1);
INSERT INTO Sett_MX VALUES (117, 'Q_Volt_Kak1', 'Quality', 40609, 2, 'Int', 'Q_Quality', 0, 1, 'S_Txt+', 0, 100, 2, 1, 6, 1, 0, NULL, 'True', NULL, NULL, 9, 1, 0, 0, 0, 0, 0, 1, 1);
-- memory info (read before a memory download; group MemoryInfo, Minfo)
INSERT INTO Sett_MX VALUES (200, 'Memo_Size', 'MemoryInfo', 31001, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 10, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (201, 'RTClock', 'MemoryInfo', 31002, 4, 'Int', 'DateTimeM', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 10, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (202, 'ReadingDate', 'MemoryInfo', 31006, 4, 'Int', 'DateTimeM', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 10, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (203, 'Block_Size', 'MemoryInfo', 31010, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 10, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (204, 'M_Status', 'MemoryInfo', 31011, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 10, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (205, 'Roll', 'MemoryInfo', 31012, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 10, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (210, 'Part_Type1', 'MemoryInfo', 31020, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 10, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (211, 'Records1', 'MemoryInfo', 31021, 2, 'Int', 'Long', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 10, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (212, 'Rec_Size1', 'MemoryInfo', 31023, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 10, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (213, 'Interval1', 'MemoryInfo', 31024, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 10, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (214, 'Write_Pos1', 'MemoryInfo', 31025, 2, 'Int', 'Long', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 10, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (215, 'Used1', 'MemoryInfo', 31027, 2, 'Int', 'Long', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 10, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (250, 'Part_Type5', 'MemoryInfo', 31060, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 11, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (251, 'Records5', 'MemoryInfo', 31061, 2, 'Int', 'Long', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 11, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (252, 'Rec_Size5', 'MemoryInfo', 31063, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 11, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (253, 'Interval5', 'MemoryInfo', 31064, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 11, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (254, 'Write_Pos5', 'MemoryInfo', 31065, 2, 'Int', 'Long', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 11, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (255, 'Used5', 'MemoryInfo', 31067, 2, 'Int', 'Long', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 11, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (260, 'Part_Type6', 'MemoryInfo', 31070, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 11, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (261, 'Records6', 'MemoryInfo', 31071, 2, 'Int', 'Long', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 11, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (262, 'Rec_Size6', 'MemoryInfo', 31073, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 11, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (263, 'Interval6', 'MemoryInfo', 31074, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 11, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (264, 'Write_Pos6', 'MemoryInfo', 31075, 2, 'Int', 'Long', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 11, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (265, 'Used6', 'MemoryInfo', 31077, 2, 'Int', 'Long', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 11, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (280, 'Part_Type8', 'MemoryInfo', 31090, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 11, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (281, 'Records8', 'MemoryInfo', 31091, 2, 'Int', 'Long', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 11, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (282, 'Rec_Size8', 'MemoryInfo', 31093, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 11, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (283, 'Interval8', 'MemoryInfo', 31094, 1, 'Int', 'Reg', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 11, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (284, 'Write_Pos8', 'MemoryInfo', 31095, 2, 'Int', 'Long', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 11, 0, 0, 0, 0, 0, 1, 0, 1);
INSERT INTO Sett_MX VALUES (285, 'Used8', 'MemoryInfo', 31097, 2, 'Int', 'Long', 0, 0, NULL, 0, 0, 0, 0, 6, 0, 0, NULL, NULL, NULL, NULL, 11, 0, 0, 0, 0, 0, 1, 0, 1);

-- Names, tool tips and help topics of the settings (resource keys Sett_/TT_).
CREATE TABLE SettingsAll (Koda TEXT PRIMARY KEY, ResName TEXT, ToolTip TEXT, HelpTopic TEXT);
INSERT INTO SettingsAll SELECT Key, Key, Key, NULL FROM Sett_MX;

-- Communication and I/O limits per TableIO_Config (Value becomes the setting's Max).
CREATE TABLE Config_Communication (Type TEXT, RegName TEXT, Value REAL, Enabled BIT);
INSERT INTO Config_Communication VALUES ('MX', 'I_Comm', 255, 1);
CREATE TABLE Config_InOut (Type TEXT, RegName TEXT, Value REAL, Enabled BIT, Dual TEXT,
  Extender BIT);
INSERT INTO Config_InOut VALUES ('MX', 'I_Out_01', 1, 1, NULL, 0);
INSERT INTO Config_InOut VALUES ('MX', 'I_Out_02', 9, 1, NULL, 0);

-- Combo lists: one list per (Group, SubGroup), stored under Name; Value is the register value.
CREATE TABLE ComboSettings ("Group" INTEGER, SubGroup INTEGER, "Index" INTEGER, Name TEXT,
  Value INTEGER, ResKey TEXT);
INSERT INTO ComboSettings VALUES (1, 0, 1, 'cbx_Connect', 1, 'Connect_1W');
INSERT INTO ComboSettings VALUES (1, 0, 2, 'cbx_Connect', 2, 'Connect_2W');
INSERT INTO ComboSettings VALUES (1, 0, 3, 'cbx_Connect', 3, 'Connect_3W');
INSERT INTO ComboSettings VALUES (1, 0, 4, 'cbx_Connect', 4, 'Connect_3Wb');
INSERT INTO ComboSettings VALUES (1, 0, 5, 'cbx_Connect', 5, 'Connect_4W');
INSERT INTO ComboSettings VALUES (2, 0, 1, 'cbx_ComBaud', 0, 'Baud_2400');
INSERT INTO ComboSettings VALUES (2, 0, 2, 'cbx_ComBaud', 1, 'Baud_4800');
INSERT INTO ComboSettings VALUES (2, 0, 3, 'cbx_ComBaud', 2, 'Baud_9600');
INSERT INTO ComboSettings VALUES (2, 0, 4, 'cbx_ComBaud', 3, 'Baud_19200');
INSERT INTO ComboSettings VALUES (2, 0, 5, 'cbx_ComBaud', 4, 'Baud_38400');
INSERT INTO ComboSettings VALUES (2, 0, 6, 'cbx_ComBaud', 5, 'Baud_57600');
INSERT INTO ComboSettings VALUES (2, 0, 7, 'cbx_ComBaud', 6, 'Baud_115200');
INSERT INTO ComboSettings VALUES (3, 0, 1, 'cbx_ComStopB', 0, 'StopB_1');
INSERT INTO ComboSettings VALUES (3, 0, 2, 'cbx_ComStopB', 1, 'StopB_2');
INSERT INTO ComboSettings VALUES (4, 0, 1, 'cbx_ComParity', 0, 'Parity_None');
INSERT INTO ComboSettings VALUES (4, 0, 2, 'cbx_ComParity', 1, 'Parity_Odd');
INSERT INTO ComboSettings VALUES (4, 0, 3, 'cbx_ComParity', 2, 'Parity_Even');
INSERT INTO ComboSettings VALUES (5, 0, 1, 'cbx_ComDataB', 0, 'DataB_8');
INSERT INTO ComboSettings VALUES (5, 0, 2, 'cbx_ComDataB', 1, 'DataB_7');
INSERT INTO ComboSettings VALUES (6, 0, 1, 'cbx_TempUnit', 0, 'Temp_C');
INSERT INTO ComboSettings VALUES (6, 0, 2, 'cbx_TempUnit', 1, 'Temp_F');
INSERT INTO ComboSettings VALUES (7, 0, 1, 'cbx_OnOff', 0, 'Off');
INSERT INTO ComboSettings VALUES (7, 0, 2, 'cbx_OnOff', 1, 'On');
INSERT INTO ComboSettings VALUES (8, 0, 1, 'cbx_Value', 0, 'Value_Max');
INSERT INTO ComboSettings VALUES (8, 0, 2, 'cbx_Value', 1, 'Value_Min');
INSERT INTO ComboSettings VALUES (8, 0, 3, 'cbx_Value', 3, 'Value_OnOff');
INSERT INTO ComboSettings VALUES (8, 0, 4, 'cbx_Value', 4, 'Value_Avg');
INSERT INTO ComboSettings VALUES (8, 0, 5, 'cbx_Value', 5, 'Value_Act');
INSERT INTO ComboSettings VALUES (8, 1, 1, 'cbx_ValueS', 0, 'ValueS_Max');
INSERT INTO ComboSettings VALUES (8, 1, 2, 'cbx_ValueS', 1, 'ValueS_Min');
INSERT INTO ComboSettings VALUES (8, 1, 3, 'cbx_ValueS', 3, 'ValueS_OnOff');
INSERT INTO ComboSettings VALUES (8, 1, 4, 'cbx_ValueS', 4, 'ValueS_Avg');
INSERT INTO ComboSettings VALUES (8, 1, 5, 'cbx_ValueS', 5, 'ValueS_Act');
INSERT INTO ComboSettings VALUES (9, 0, 1, 'cbx_Val_MD', 0, 'Val_Act');
INSERT INTO ComboSettings VALUES (9, 0, 2, 'cbx_Val_MD', 1, 'Val_MD');
INSERT INTO ComboSettings VALUES (9, 1, 1, 'cbx_Val_MDs', 0, 'ValS_Act');
INSERT INTO ComboSettings VALUES (9, 1, 2, 'cbx_Val_MDs', 1, 'ValS_MD');
INSERT INTO ComboSettings VALUES (10, 0, 1, 'cbx_Compare', 0, 'Compare_Lower');
INSERT INTO ComboSettings VALUES (10, 0, 2, 'cbx_Compare', 1, 'Compare_Higher');
INSERT INTO ComboSettings VALUES (10, 1, 1, 'cbx_Compare1', 0, 'Compare1_Off');
INSERT INTO ComboSettings VALUES (10, 1, 2, 'cbx_Compare1', 1, 'Compare1_On');
INSERT INTO ComboSettings VALUES (10, 2, 1, 'cbx_Result', 0, 'Result_NotOK');
INSERT INTO ComboSettings VALUES (10, 2, 2, 'cbx_Result', 1, 'Result_OK');
INSERT INTO ComboSettings VALUES (11, 0, 1, 'cbx_Alarms', 0, 'Alarm_1');
INSERT INTO ComboSettings VALUES (11, 0, 2, 'cbx_Alarms', 1, 'Alarm_2');
INSERT INTO ComboSettings VALUES (12, 0, 1, 'cbx_AlarOut', 0, 'AlarOut_Off');
INSERT INTO ComboSettings VALUES (12, 0, 2, 'cbx_AlarOut', 1, 'AlarOut_Normal');
INSERT INTO ComboSettings VALUES (12, 0, 3, 'cbx_AlarOut', 2, 'AlarOut_Pulse');
INSERT INTO ComboSettings VALUES (12, 1, 1, 'cbx_AlarOut1', 0, 'AlarOut1_Off');
INSERT INTO ComboSettings VALUES (12, 1, 2, 'cbx_AlarOut1', 1, 'AlarOut1_Always');
INSERT INTO ComboSettings VALUES (13, 0, 1, 'cbx_MaxDem', 0, 'MaxDem_Fixed');
INSERT INTO ComboSettings VALUES (13, 0, 2, 'cbx_MaxDem', 1, 'MaxDem_Thermal');
INSERT INTO ComboSettings VALUES (13, 0, 3, 'cbx_MaxDem', 2, 'MaxDem_Sliding');
INSERT INTO ComboSettings VALUES (14, 0, 1, 'cbx_AnOutSig', 0, 'AnOut_0_20mA');
INSERT INTO ComboSettings VALUES (14, 0, 2, 'cbx_AnOutSig', 1, 'AnOut_4_20mA');
INSERT INTO ComboSettings VALUES (14, 0, 3, 'cbx_AnOutSig', 2, 'AnOut_0_10V');
INSERT INTO ComboSettings VALUES (15, 0, 1, 'cbx_AnInType', 1, 'AnIn_Current');
INSERT INTO ComboSettings VALUES (15, 0, 2, 'cbx_AnInType', 2, 'AnIn_Voltage');
INSERT INTO ComboSettings VALUES (15, 0, 3, 'cbx_AnInType', 3, 'AnIn_Resistance');
INSERT INTO ComboSettings VALUES (15, 1, 1, 'cbx_AnInCur', 0, 'AnInCur_20mA');
INSERT INTO ComboSettings VALUES (15, 1, 2, 'cbx_AnInCur', 1, 'AnInCur_2mA');
INSERT INTO ComboSettings VALUES (15, 2, 1, 'cbx_AnInVolt', 0, 'AnInVolt_10V');
INSERT INTO ComboSettings VALUES (15, 2, 2, 'cbx_AnInVolt', 1, 'AnInVolt_1V');
INSERT INTO ComboSettings VALUES (15, 3, 1, 'cbx_AnInRT', 0, 'AnInRT_PT100');
INSERT INTO ComboSettings VALUES (15, 3, 2, 'cbx_AnInRT', 1, 'AnInRT_PT1000');
INSERT INTO ComboSettings VALUES (16, 0, 1, 'cbx_APType', 1, 'APType_Normal');
INSERT INTO ComboSettings VALUES (16, 0, 2, 'cbx_APType', 3, 'APType_Bipolar');
INSERT INTO ComboSettings VALUES (17, 0, 1, 'cbx_Qstandard', 1, 'Qstandard_EN50160');
INSERT INTO ComboSettings VALUES (17, 1, 1, 'cbx_Qfreq', 0, 'Qfreq_50Hz');
INSERT INTO ComboSettings VALUES (17, 1, 2, 'cbx_Qfreq', 1, 'Qfreq_60Hz');
INSERT INTO ComboSettings VALUES (17, 2, 1, 'cbx_QConnV', 0, 'QConnV_PhaseN');
INSERT INTO ComboSettings VALUES (17, 2, 2, 'cbx_QConnV', 1, 'QConnV_PhaseP');
INSERT INTO ComboSettings VALUES (17, 3, 1, 'cbx_Qsyst', 0, 'Qsyst_LV');
INSERT INTO ComboSettings VALUES (17, 3, 2, 'cbx_Qsyst', 1, 'Qsyst_MV');
INSERT INTO ComboSettings VALUES (17, 3, 3, 'cbx_Qsyst', 2, 'Qsyst_HV');
INSERT INTO ComboSettings VALUES (17, 3, 4, 'cbx_Qsyst', 3, 'Qsyst_User');
INSERT INTO ComboSettings VALUES (17, 9, 1, 'cbx_QFliCal', 0, 'QFliCal_230V');
INSERT INTO ComboSettings VALUES (17, 4, 1, 'cbx_Qperiod', 0, 'Qperiod_Off');
INSERT INTO ComboSettings VALUES (17, 4, 2, 'cbx_Qperiod', 1, 'Qperiod_Always');
INSERT INTO ComboSettings VALUES (17, 4, 3, 'cbx_Qperiod', 2, 'Qperiod_Week');
INSERT INTO ComboSettings VALUES (17, 4, 4, 'cbx_Qperiod', 3, 'Qperiod_Month');
INSERT INTO ComboSettings VALUES (17, 4, 5, 'cbx_Qperiod', 4, 'Qperiod_Year');
INSERT INTO ComboSettings VALUES (17, 5, 1, 'cbx_Qstatus', 0, 'Qstatus_NotOK');
INSERT INTO ComboSettings VALUES (17, 5, 2, 'cbx_Qstatus', 1, 'Qstatus_OK');

-- Measurement groups and measurements (Koda = the code in measurement tables and RAO). ChartBar:
-- the recorder charts the group as counters (columns of each interval's increase).
CREATE TABLE MeasurementsGroup ("Group" INTEGER PRIMARY KEY, Key TEXT, Image TEXT,
  ChartBar BIT, AutoPrefix BIT, NoNegative BIT);
INSERT INTO MeasurementsGroup VALUES (1, 'Voltage', 'U', 0, 1, 1);
INSERT INTO MeasurementsGroup VALUES (2, 'Current', 'I', 0, 1, 1);
INSERT INTO MeasurementsGroup VALUES (3, 'Power', 'P', 0, 1, 0);
INSERT INTO MeasurementsGroup VALUES (4, 'Angle', 'Fi', 0, 0, 0);
INSERT INTO MeasurementsGroup VALUES (5, 'Frequency', 'f', 0, 0, 1);

CREATE TABLE MeasurementsAll (Koda INTEGER PRIMARY KEY, Key TEXT, Unit TEXT, P100 TEXT,
  ProcMin INTEGER, ProcMax INTEGER, ID_QM TEXT, ID_QU TEXT, ID_QC TEXT, ID_PHASE TEXT,
  ID_GROUP INTEGER, NortaVio TEXT, SimFlag TEXT, SimValue1 TEXT, SimValue2 TEXT, SimValue3 TEXT,
  SimValue4 TEXT, SimValue5 TEXT);
INSERT INTO MeasurementsAll VALUES (100, 'U_1', 'V', 'U', 0, 120, 'VOLTAGE', 'VOLTS', 'RMS', 'AN', 1, 'U1', 'Hex', '08FC', '08FD', '08FB', '08FE', '08FC');
INSERT INTO MeasurementsAll VALUES (101, 'U_2', 'V', 'U', 0, 120, 'VOLTAGE', 'VOLTS', 'RMS', 'BN', 1, 'U2', 'Hex', '0900', '08FF', '0901', '0900', '08FE');
INSERT INTO MeasurementsAll VALUES (102, 'U_3', 'V', 'U', 0, 120, 'VOLTAGE', 'VOLTS', 'RMS', 'CN', 1, 'U3', 'Hex', '08F8', '08F9', '08FA', '08F9', '08F7');
INSERT INTO MeasurementsAll VALUES (110, 'I_1', 'A', 'I', 0, 120, 'CURRENT', 'AMPS', 'RMS', 'AN', 2, 'I1', 'Hex', '1388', '1390', '1380', '1392', '1386');
INSERT INTO MeasurementsAll VALUES (111, 'I_2', 'A', 'I', 0, 120, 'CURRENT', 'AMPS', 'RMS', 'BN', 2, 'I2', 'Hex', '1194', '1199', '1190', '1195', '1192');
INSERT INTO MeasurementsAll VALUES (112, 'I_3', 'A', 'I', 0, 120, 'CURRENT', 'AMPS', 'RMS', 'CN', 2, 'I3', 'Hex', '0FA0', '0FA5', '0F9C', '0FA2', '0FA1');
INSERT INTO MeasurementsAll VALUES (120, 'FI_Upp1', 'Deg', '100', -180, 180, NULL, 'DEGREES', NULL, 'AB', 4, NULL, 'Hex', '04B0', '04B0', '04B1', '04AF', '04B0');
INSERT INTO MeasurementsAll VALUES (121, 'FI_Upp2', 'Deg', '100', -180, 180, NULL, 'DEGREES', NULL, 'BC', 4, NULL, 'Hex', '04B0', '04AF', '04B0', '04B1', '04B0');
INSERT INTO MeasurementsAll VALUES (122, 'FI_Upp3', 'Deg', '100', -180, 180, NULL, 'DEGREES', NULL, 'CA', 4, NULL, 'Hex', '04B0', '04B1', '04AF', '04B0', '04B0');
INSERT INTO MeasurementsAll VALUES (130, 'PA_1', 'Deg', '100', -180, 180, NULL, 'DEGREES', NULL, 'AN', 4, NULL, 'Hex', '012C', '0130', '0128', '012E', '012C');
INSERT INTO MeasurementsAll VALUES (131, 'PA_2', 'Deg', '100', -180, 180, NULL, 'DEGREES', NULL, 'BN', 4, NULL, 'Hex', '0190', '0192', '018E', '0191', '0190');
INSERT INTO MeasurementsAll VALUES (132, 'PA_3', 'Deg', '100', -180, 180, NULL, 'DEGREES', NULL, 'CN', 4, NULL, 'Hex', '00C8', '00CA', '00C6', '00C9', '00C8');
INSERT INTO MeasurementsAll VALUES (140, 'P_t', 'W', '3P', -120, 120, 'POWER', 'WATTS', 'P', 'TOTAL', 3, 'P', 'Hex', '0DAC', '0DB6', '0DA2', '0DB0', '0DAA');
INSERT INTO MeasurementsAll VALUES (150, 'f', 'Hz', '100', 45, 65, 'VOLTAGE', 'HERTZ', 'FREQUENCY', 'NONE', 5, 'f', 'Hex', '1388', '1389', '1387', '1388', '138A');

-- Simulated harmonic values (none for this type).
CREATE TABLE SimulationHarmonics ("Index" INTEGER, Key TEXT, SimValue1 TEXT, SimValue2 TEXT,
  SimValue3 TEXT, SimValue4 TEXT, SimValue5 TEXT);

-- Settings values used in simulation mode, per measurement table.
CREATE TABLE SimulationSettings (TableMeas TEXT, "Index" INTEGER, Key TEXT, Hex TEXT);
INSERT INTO SimulationSettings VALUES ('MX', 1, 'C_Connect', '0005');
INSERT INTO SimulationSettings VALUES ('MX', 2, 'C_V_Prim', '00E6');
INSERT INTO SimulationSettings VALUES ('MX', 3, 'C_V_Sec', '00E6');
INSERT INTO SimulationSettings VALUES ('MX', 4, 'C_A_Prim', '0005');
INSERT INTO SimulationSettings VALUES ('MX', 5, 'C_A_Sec', '0005');
INSERT INTO SimulationSettings VALUES ('MX', 6, 'C_V_Range', '2710');
INSERT INTO SimulationSettings VALUES ('MX', 7, 'C_A_Range', '2710');
INSERT INTO SimulationSettings VALUES ('MX', 8, 'I_V_Calib', '00E6');
INSERT INTO SimulationSettings VALUES ('MX', 9, 'I_A_Calib', '0005');
INSERT INTO SimulationSettings VALUES ('MX', 10, 'I_SerNo', '3030303132333435');
INSERT INTO SimulationSettings VALUES ('MX', 11, 'I_SoftVer', '0069');
INSERT INTO SimulationSettings VALUES ('MX', 12, 'A_Flag', '0003');
INSERT INTO SimulationSettings VALUES ('MX', 13, 'A_Alarm1', '006400010000');
INSERT INTO SimulationSettings VALUES ('MX', 14, 'A_Alarm2', '006500000000');
INSERT INTO SimulationSettings VALUES ('MX', 15, 'Q_Connect', '0000');
INSERT INTO SimulationSettings VALUES ('MX', 10, 'A_Flag', '0001');
INSERT INTO SimulationSettings VALUES ('MX', 11, 'A_Alarm1', '000100402EE0');
INSERT INTO SimulationSettings VALUES ('MX', 12, 'A_Alarm2', '000400400FA0');
INSERT INTO SimulationSettings VALUES ('MX', 16, 'O_Ain2_Type', '0001');
INSERT INTO SimulationSettings VALUES ('MX', 17, 'O_AP1_Type', '0001');
INSERT INTO SimulationSettings VALUES ('MX', 18, 'O_AP1', '0001000027100000');
INSERT INTO SimulationSettings VALUES ('MX', 19, 'I_Blocks', '0100');
INSERT INTO SimulationSettings VALUES ('MX', 20, 'M_Div', '002400000008003C0040');
INSERT INTO SimulationSettings VALUES ('MX', 21, 'M_Time_A', '000F');

-- Measurement pages per MeasPage (TypeIdent); Page names must be pages of the options.
CREATE TABLE MeasurementsPages (TypeIdent TEXT, Page TEXT, "Index" INTEGER, Cols INTEGER,
  Style TEXT, Graphic BIT, GraphicStyle TEXT, Recorder BIT, PopUp TEXT, Flag TEXT);
INSERT INTO MeasurementsPages VALUES ('MX', 'General', 1, 4, 'Meas', 1, 'General', 1, 'Std&ResMM', NULL);

-- Live measurements of measurement table MX: the column named after the device type holds the
-- grid index (row * Cols + column); Start 0 rows are labels.
CREATE TABLE Meas_MX (Page TEXT, Pindex INTEGER, "Group" INTEGER, Koda INTEGER, Start INTEGER,
  Len INTEGER, Rindex INTEGER, DecValue TEXT, DecUnit TEXT, DecFlag TEXT, Chart BIT,
  Hidden BIT, FixExp INTEGER, Color BIT, Connect TEXT, MX350 INTEGER);
INSERT INTO Meas_MX VALUES ('General', 1, 1, 0, 0, 0, 0, 'Group', NULL, NULL, 0, 0, NULL, 1, '*1*2*3*4*5*', 0);
INSERT INTO Meas_MX VALUES ('General', 1, 1, 0, 0, 0, 0, 'ResLL', NULL, '1', 0, 0, NULL, 1, '*1*2*3*4*5*', 1);
INSERT INTO Meas_MX VALUES ('General', 1, 1, 0, 0, 0, 0, 'ResLL', NULL, '2', 0, 0, NULL, 1, '*1*2*3*4*5*', 2);
INSERT INTO Meas_MX VALUES ('General', 1, 1, 0, 0, 0, 0, 'ResLL', NULL, '3', 0, 0, NULL, 1, '*1*2*3*4*5*', 3);
INSERT INTO Meas_MX VALUES ('General', 1, 1, 100, 0, 0, 0, 'Koda', NULL, NULL, 0, 0, NULL, 0, '*1*2*3*4*5*', 4);
INSERT INTO Meas_MX VALUES ('General', 1, 1, 100, 30101, 1, 1, 'T1', 'Koda', NULL, 1, 0, -1, 0, '*1*2*3*4*5*', 5);
INSERT INTO Meas_MX VALUES ('General', 1, 1, 101, 30102, 1, 1, 'T1', 'Koda', NULL, 1, 0, -1, 0, '*3*4*5*', 6);
INSERT INTO Meas_MX VALUES ('General', 1, 1, 102, 30103, 1, 1, 'T1', 'Koda', NULL, 1, 0, -1, 0, '*3*4*5*', 7);
INSERT INTO Meas_MX VALUES ('General', 1, 2, 110, 0, 0, 0, 'Koda', NULL, NULL, 0, 0, NULL, 0, '*1*2*3*4*5*', 8);
INSERT INTO Meas_MX VALUES ('General', 1, 2, 110, 30104, 1, 1, 'T1', 'Koda', NULL, 1, 0, -3, 0, '*1*2*3*4*5*', 9);
INSERT INTO Meas_MX VALUES ('General', 1, 2, 111, 30105, 1, 1, 'T1', 'Koda', NULL, 1, 0, -3, 0, '*3*4*5*', 10);
INSERT INTO Meas_MX VALUES ('General', 1, 2, 112, 30106, 1, 1, 'T1', 'Koda', NULL, 1, 0, -3, 0, '*3*4*5*', 11);
INSERT INTO Meas_MX VALUES ('General', 1, 4, 120, 0, 0, 0, 'Koda', NULL, NULL, 0, 0, NULL, 0, '*1*2*3*4*5*', 12);
INSERT INTO Meas_MX VALUES ('General', 1, 4, 120, 30107, 1, 1, 'T2', 'Deg', NULL, 1, 0, -1, 0, '*3*4*5*', 13);
INSERT INTO Meas_MX VALUES ('General', 1, 4, 121, 30108, 1, 1, 'T2', 'Deg', NULL, 1, 0, -1, 0, '*3*4*5*', 14);
INSERT INTO Meas_MX VALUES ('General', 1, 4, 122, 30109, 1, 1, 'T2', 'Deg', NULL, 1, 0, -1, 0, '*3*4*5*', 15);
INSERT INTO Meas_MX VALUES ('General', 1, 4, 130, 0, 0, 0, 'Koda', NULL, NULL, 0, 0, NULL, 0, '*1*2*3*4*5*', 16);
INSERT INTO Meas_MX VALUES ('General', 1, 4, 130, 30110, 1, 1, 'T2', 'Deg', NULL, 1, 0, -1, 0, '*1*2*3*4*5*', 17);
INSERT INTO Meas_MX VALUES ('General', 1, 4, 131, 30111, 1, 1, 'T2', 'Deg', NULL, 1, 0, -1, 0, '*3*4*5*', 18);
INSERT INTO Meas_MX VALUES ('General', 1, 4, 132, 30112, 1, 1, 'T2', 'Deg', NULL, 1, 0, -1, 0, '*3*4*5*', 19);
INSERT INTO Meas_MX VALUES ('General', 1, 3, 140, 0, 0, 0, 'Koda', NULL, NULL, 0, 0, NULL, 0, '*1*2*3*4*5*', 20);
INSERT INTO Meas_MX VALUES ('General', 1, 3, 140, 30113, 1, 1, 'T2', 'Koda', NULL, 0, 0, 0, 0, '*1*2*3*4*5*', 21);
INSERT INTO Meas_MX VALUES ('General', 1, 5, 150, 0, 0, 0, 'Koda', NULL, NULL, 0, 0, NULL, 0, '*1*2*3*4*5*', 24);
INSERT INTO Meas_MX VALUES ('General', 1, 5, 150, 30114, 1, 1, 'T1', 'Koda', NULL, 0, 0, -2, 0, '*1*2*3*4*5*', 25);

-- Parameters the device offers (Velicina = its parameter number) for alarms, recorder, outputs
-- and display, per RAO table; the column named after the device type selects the rows.
CREATE TABLE RAO_MX (Velicina TEXT, Koda INTEGER, "Group" INTEGER, Connect TEXT, Alarm BIT,
  Memory BIT, LCD BIT, An_Out BIT, Action TEXT, Flag TEXT, MX350 BIT);
INSERT INTO RAO_MX VALUES ('1', 100, 1, '*1*2*3*4*5*', 1, 1, 1, 1, NULL, NULL, 1);
INSERT INTO RAO_MX VALUES ('2', 101, 1, '*3*4*5*', 1, 1, 1, 1, NULL, NULL, 1);
INSERT INTO RAO_MX VALUES ('3', 102, 1, '*3*4*5*', 1, 1, 1, 1, NULL, NULL, 1);
INSERT INTO RAO_MX VALUES ('4', 110, 2, '*1*2*3*4*5*', 1, 1, 1, 1, NULL, NULL, 1);
INSERT INTO RAO_MX VALUES ('5', 111, 2, '*3*4*5*', 1, 1, 1, 1, NULL, NULL, 1);
INSERT INTO RAO_MX VALUES ('6', 112, 2, '*3*4*5*', 1, 1, 1, 1, NULL, NULL, 1);
INSERT INTO RAO_MX VALUES ('7', 140, 3, '*1*2*3*4*5*', 1, 1, 1, 1, NULL, NULL, 1);
INSERT INTO RAO_MX VALUES ('8', 150, 5, '*1*2*3*4*5*', 1, 1, 1, 1, NULL, NULL, 1);

-- Power-quality parameters of a quality report, per standard and record size. Key is the parameter
-- code of the report rows (Q_Report.Parameter), FromKey..ToKey the anomaly codes it counts (Q_Data.Code).
CREATE TABLE Q_Params ("Index" INTEGER, Key TEXT, "Group" TEXT, Standard INTEGER, RecordSize INTEGER,
  MeasGroup INTEGER, FromKey INTEGER, ToKey INTEGER, BinaryPosition INTEGER, MultiPhasePos INTEGER,
  SettKey TEXT, LimitKey TEXT, ReferenceKey1 TEXT, ReferenceKey2 TEXT, ChartKey TEXT,
  TableStyle INTEGER, Flagging BIT, Statistics INTEGER, Percent BIT, Bipolar BIT,
  Phase3 BIT, ShowPercent TEXT, UnitKey TEXT, ShowAbs TEXT, ShowCode BIT, P100 REAL);
INSERT INTO Q_Params VALUES (1, '71', 'Freq', 1, 164, 5, 71, 71, 11, 0, 'Q_Frek_Kak1', 'Q_Frequency', NULL, NULL, 'f1', 1, 1, 0, 0, 1, 0, '', 'Hz', 'Freq', 0, 0.01);
INSERT INTO Q_Params VALUES (2, '75', 'Volt', 1, 164, 1, 75, 75, 13, 0, 'Q_Volt_Kak1', 'Q_Volt_Kak1', NULL, NULL, 'U1', 1, 1, 1, 1, 1, 1, 'Volt', 'V', NULL, 0, 0.01);

-- Default power-quality limits per standard (Default_0..3 per Q_System value): EN 50160 (1), and the
-- same for files of an instrument without a standard (0), which opening a data file also looks up.
CREATE TABLE Q_Defaults ("Index" INTEGER, Standard INTEGER, Key TEXT, Flag TEXT, Validate BIT,
  Default_0 TEXT, Default_1 TEXT, Default_2 TEXT, Default_3 TEXT);
INSERT INTO Q_Defaults VALUES (1, 1, 'Q_Frek_Kak1', NULL, 1, '26AC0002', '26AC0002', '26AC0002', '26AC0002');
INSERT INTO Q_Defaults VALUES (4, 1, 'Q_Volt_Kak1', NULL, 1, '251C0002', '251C0002', '251C0002', '251C0002');
INSERT INTO Q_Defaults VALUES (2, 1, 'Q_Voltage', NULL, 1, '00E6', '2710', '0000', '00E6');
INSERT INTO Q_Defaults VALUES (3, 1, 'Q_Frequency', NULL, 1, '0000', '0000', '0000', '0000');
INSERT INTO Q_Defaults VALUES (11, 0, 'Q_Frek_Kak1', NULL, 1, '26AC0002', '26AC0002', '26AC0002', '26AC0002');
INSERT INTO Q_Defaults VALUES (14, 0, 'Q_Volt_Kak1', NULL, 1, '251C0002', '251C0002', '251C0002', '251C0002');
INSERT INTO Q_Defaults VALUES (12, 0, 'Q_Voltage', NULL, 1, '00E6', '2710', '0000', '00E6');
INSERT INTO Q_Defaults VALUES (13, 0, 'Q_Frequency', NULL, 1, '0000', '0000', '0000', '0000');

-- Folders an instrument's FTP server offers, per device type column.
CREATE TABLE Ftp_Folders ("Index" INTEGER, Key TEXT, Folder TEXT, "Group" TEXT, SubGroup TEXT,
  MX350 BIT);
INSERT INTO Ftp_Folders VALUES (1, 'PQDIF', '\PQDIF', 'Pqd', NULL, 1);
INSERT INTO Ftp_Folders VALUES (2, 'Records_01', '\Records\01', 'Rec', 'Rec_01', 1);
