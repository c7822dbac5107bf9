Imports System.IO
Imports Com.Fennono.DigitalFilesToolKits.DataAcess

''' <summary>The data-access CommonDB on a SQLite log database through ODBC, as the program sets it up.</summary>
<Collection("log database")>
Public Class CommonDBTests
    ''' <summary>
    ''' Points the shared configuration at a new SQLite file with a random name in the temp folder
    ''' and creates Orgs there, so each test starts from an empty table.
    ''' </summary>
    Private Shared Sub UseNewDatabase()
        Dim db As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".mdb")
        configuration.連結方式 = configuration.ConnectionType.ODBC
        configuration.連結字串 = "Driver=SQLite3;Database=" & db
        Assert.True(CommonDB.ExecuteModifyQuery("CREATE TABLE Orgs (OrgID INTEGER PRIMARY KEY, OrgName TEXT)"))
    End Sub

    <Fact>
    Public Sub InsertUpdateSelectDelete()
        UseNewDatabase()
        ' The row is given as one string of column=value pairs separated by commas.
        Assert.True(CommonDB.ObjectInsert("OrgID=1,OrgName='檔案管理局'", "Orgs"))
        Assert.True(CommonDB.ObjectUpdate("OrgName='國家發展委員會'", "OrgID=1", "Orgs"))
        Dim dt As DataTable = CommonDB.Select("*", "OrgID=1", "Orgs")
        Assert.Equal("國家發展委員會", dt.Rows(0)("OrgName").ToString)
        Assert.True(CommonDB.ObjectDelete("OrgID=1", "Orgs"))
        ' An empty condition selects every row, so zero rows shows the delete removed the only
        ' one.
        Assert.Equal(0, CommonDB.Select("*", "", "Orgs").Rows.Count)
        ' The quoted value holds a comma and an equals sign; reading it back whole shows neither
        ' is taken as a pair separator.
        Assert.True(CommonDB.ObjectInsert("OrgID=2,OrgName='檔案,管理=局'", "Orgs"))
        Assert.Equal("檔案,管理=局", CommonDB.Select("OrgName", "OrgID=2", "Orgs").Rows(0)("OrgName").ToString)
    End Sub

    ''' <summary>A condition of three characters filters select, update and delete as a longer one does.</summary>
    <Fact>
    Public Sub ShortConditionsTouchOnlyTheirRow()
        UseNewDatabase()
        Assert.True(CommonDB.ExecuteModifyQuery("CREATE TABLE T (a INTEGER, b TEXT)"))
        Assert.True(CommonDB.ObjectInsert("a=1,b='x'", "T"))
        Assert.True(CommonDB.ObjectInsert("a=2,b='x'", "T"))
        Assert.True(CommonDB.ObjectUpdate("b='y'", "a=1", "T"))
        Assert.Equal(1, CommonDB.Select("*", "a=1", "T").Rows.Count)
        ' Both rows held b='x', so a=2 still reading x shows the update touched only the a=1 row.
        Assert.Equal("x", CommonDB.Select("b", "a=2", "T").Rows(0)("b").ToString)
        Assert.True(CommonDB.ObjectDelete("a=1", "T"))
        ' One row of two is left, so the delete removed only a=1.
        Assert.Equal(1, CommonDB.Select("*", "", "T").Rows.Count)
    End Sub
End Class
