-- 記錄資料庫 log2.mdb (SQLite)：建置時由 sqlite3 依本檔建立於執行檔下的 Datas\
-- 欄位為程式SQL所用者。

-- 機關：XMLFile.Constructor.vb 取 OrgCode 前10碼比對案編單位代碼；Files.OrgID = AppSettings.OrgID
CREATE TABLE Orgs (OrgID INTEGER PRIMARY KEY, OrgCode TEXT, OrgFullName TEXT);

-- 檢測紀錄：每個檢測的檔案一筆 (CheckDate 為 yyyy/MM/dd)
CREATE TABLE Files (FileID INTEGER PRIMARY KEY AUTOINCREMENT, FileName TEXT, CheckDate TEXT, OrgID INTEGER, ErrorMessage TEXT, PlanNo TEXT);

-- 檢測錯誤：每個錯誤一筆 (CategoryID 為 XMLFile驗證結果 的旗標值)
CREATE TABLE ErrorLog (FileID INTEGER, CategoryID INTEGER);

-- 鑑定：檢核結果、抽樣、清查歷程、封裝檔資料、檔案類型
CREATE TABLE CheckResult (PlanNo TEXT, Num TEXT, DocNo TEXT, FileNo TEXT, CheckItem TEXT, ErrorDesc TEXT, FilePath TEXT);
CREATE TABLE SamplingData (PlanNo TEXT, DocNo TEXT, FileNo TEXT, FilePath TEXT, Title TEXT, EnveFileType TEXT, EnveVer TEXT, ErrorInfo TEXT, EnveFormatType TEXT);
CREATE TABLE HistoryInfo (HistoryItem TEXT, HistoryPlanNo TEXT, HistoryRangeS TEXT, HistoryRangeE TEXT, HistoryDate TEXT, HistoryOnLineAmount INTEGER, HistoryPaperAmount INTEGER);
CREATE TABLE DataMate (PlanNo TEXT, DocNo TEXT, FileNo TEXT, FilePath TEXT, CreateDate TEXT, EnveFileType TEXT, KeepYear TEXT, CreateYear TEXT, DestYear TEXT,
                       RunDate TEXT, EnveFormatType TEXT, EnveVer TEXT, EnvelomentLen INTEGER, OrgSignLen TEXT, PerSignLen TEXT, TdesLen TEXT,
                       EnvelomentAlg TEXT, OrgSignAlog TEXT, PerSignAlog TEXT, TdesAlog TEXT, HashAlog TEXT);
CREATE TABLE FileInfo (PlanNo TEXT, FileName TEXT, Type TEXT, Version TEXT, CreateYear TEXT, KeepYear TEXT, DocNo TEXT, FilePath TEXT, DocYear TEXT);
CREATE TABLE FileInfoList (PlanNo TEXT, FileName TEXT, Type TEXT, DocNo TEXT, FilePath TEXT);
