''' <summary>
''' Checks Form1's bind button (cmdagent) against a fresh SQLite table of agent domains and a sites
''' file in which site 1 starts with :80:old.com. Database builds the table. Bind rewrites the sites
''' file, opens the form, fills its three fields, clicks and returns the boxes shown. Each test then
''' compares those boxes and the sites file line by line.
''' </summary>
Public Class BindTests

    Private ReadOnly SitesFile As String = IO.Path.Combine(Application.StartupPath, "w3svc.txt")
    Private ReadOnly DbFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "qzclientagent-tests.db")
    Private ReadOnly OtherSites() As String = {"2 :80:taken.com 1.2.3.4:80:x.com", "3 :8080:other.com"}

    ''' <summary>Makes the SQLite database with these rows of Qz_AgentSet.AgentDomain.</summary>
    Private Sub Database(ByVal ParamArray domains() As String)
        ' Deleting first gives each test an empty database; File.Delete does not throw when the
        ' file is absent.
        IO.File.Delete(DbFile)
        Using cn As Data.Common.DbConnection = Data.Common.DbProviderFactories.GetFactory("Mono.Data.Sqlite").CreateConnection()
            cn.ConnectionString = "Data Source=" & DbFile
            cn.Open()
            Dim cmd As Data.Common.DbCommand = cn.CreateCommand()
            cmd.CommandText = "CREATE TABLE Qz_AgentSet(AgentDomain TEXT)"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "INSERT INTO Qz_AgentSet VALUES (@domain)"
            Dim domain As Data.Common.DbParameter = cmd.CreateParameter()
            domain.ParameterName = "@domain"
            cmd.Parameters.Add(domain)
            For Each value As String In domains
                ' Nothing is stored as DBNull, so the table gets a NULL row beside the
                ' empty-string row.
                domain.Value = If(value, CObj(DBNull.Value))
                cmd.ExecuteNonQuery()
            Next
        End Using
    End Sub

    ''' <summary>Binds with site 1 holding :80:old.com beside OtherSites, and returns the boxes shown.</summary>
    Private Function Bind(ByVal id As String, ByVal domains As String, ByVal db As String) As List(Of String)
        ' The file is rewritten on every call, so each of several Bind calls in one test starts
        ' from the same three sites.
        IO.File.WriteAllLines(SitesFile, {"1 :80:old.com"}.Concat(OtherSites).ToArray())
        Using form As Form1 = Open()
            Fields(form) = {id, domains, db}
            Return Click(form, "cmdagent")
        End Using
    End Function

    <Fact>
    Public Sub BindsAgentAndMainDomainsFreeOnOtherSites()
        ' The expected line for site 1 lists the rows in reverse, with Agent1.com kept once as
        ' agent1.com. It leaves out taken.com, which site 2 holds, and the empty and NULL rows. It
        ' keeps other.com, which site 3 holds only on port 8080, and ends with both trimmed main
        ' domains in place of old.com.
        Database("Agent1.com", "taken.com", "n+o+t+h+i+n+g.com", "", Nothing, "agent2.com", "agent1.com", "other.com")
        Assert.Equal({"恭喜，绑定成功，建议您保存一下配置"}, Bind("1", "main.com, www.main.com", DbFile))
        Assert.Equal({"1 :80:other.com :80:agent1.com :80:agent2.com :80:main.com :80:www.main.com"}.Concat(OtherSites), IO.File.ReadAllLines(SitesFile))
    End Sub

    <Fact>
    Public Sub InputChecksStopBeforeTheSites()
        Database("a.com")
        Assert.Equal({"主控站点ID未填写，请先填写该ID号"}, Bind("", "main.com", DbFile))
        Assert.Equal({"您的主控域名未填写，请填写您的域名"}, Bind("1", "", DbFile))
        Assert.Equal({"域名不能以"",""开头或者结束"}, Bind("1", ",main.com", DbFile))
        Assert.Equal({"域名不能以"",""开头或者结束"}, Bind("1", "main.com,", DbFile))
        Assert.Equal({"数据库路径未填写"}, Bind("1", "main.com", ""))
        Assert.Equal({"数据库路径不正确"}, Bind("1", "main.com", DbFile & ".missing"))
        ' A wrong path must fail without creating the file, since the connection sets
        ' FailIfMissing.
        Assert.False(IO.File.Exists(DbFile & ".missing"))
        Assert.Equal({"1 :80:old.com"}.Concat(OtherSites), IO.File.ReadAllLines(SitesFile))
    End Sub

    <Fact>
    Public Sub EveryDomainTakenIsAConflict()
        Database("taken.com")
        Assert.Equal({"绑定失败，域名有冲突"}, Bind("1", "TAKEN.com", DbFile))
        Assert.Equal({"1 :80:old.com"}.Concat(OtherSites), IO.File.ReadAllLines(SitesFile))
    End Sub

    <Fact>
    Public Sub OneMainDomainAndNoRowsIsBound()
        Database()
        Assert.Equal({"恭喜，绑定成功，建议您保存一下配置"}, Bind("1", "new.com", DbFile))
        Assert.Equal({"1 :80:new.com"}.Concat(OtherSites), IO.File.ReadAllLines(SitesFile))
    End Sub
End Class
