''' <summary>
''' Checks Form1's start, save, link and notes buttons, and CIniAccess on a temporary file, through
''' the Ui helpers that read and close message boxes.
''' </summary>
Public Class FormTests

    <Fact>
    Public Sub StartShowsGreetingThenFieldsFromIni()
        IO.File.WriteAllLines(IniFile, {"[System]", "QzHostId=3", "QzHostDomain=a.com,b.com", "DBPath=/data/agent.db"})
        Using form As Form1 = Open()
            Assert.True(form.Visible)
            Assert.Equal({"3", "a.com,b.com", "/data/agent.db"}, Fields(form))
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesFieldsAndNextStartReadsThem()
        ' With no old file, the saved file holds only a [System] section, with its keys in the
        ' order they were written.
        IO.File.Delete(IniFile)
        Using form As Form1 = Open()
            Fields(form) = {"12", "x.com, y.com", "/data/qz.mdb"}
            Assert.Equal({"保存成功!"}, Click(form, "Button1"))
        End Using
        Assert.Equal({"[System]", "QzHostId=12", "QzHostDomain=x.com, y.com", "DBPath=/data/qz.mdb"}, IO.File.ReadAllLines(IniFile))
        Using form As Form1 = Open()
            Assert.Equal({"12", "x.com, y.com", "/data/qz.mdb"}, Fields(form))
        End Using
    End Sub

    <Fact>
    Public Sub IniWriteReplacesKeyAndKeepsOtherLines()
        Dim path As String = IO.Path.GetTempFileName()
        ' qzhostid=1 matches case-insensitively and becomes QzHostId=2. QzHostDomain goes after
        ' DBPath=/a and before the blank line, because the section ends after its last non-blank
        ' line. [New] is missing, so it is added at the end. The QzHostId under [Other] stays,
        ' since keys match only inside their section.
        IO.File.WriteAllLines(path, {"[Other]", "QzHostId=7", "", "[System]", "qzhostid=1", "DBPath=/a", ""})
        Dim ini As New CIniAccess
        ini.INIWrite(path, "System", "QzHostId", "2")
        ini.INIWrite(path, "System", "QzHostDomain", "a.com")
        ini.INIWrite(path, "New", "Key", "v")
        Assert.Equal({"[Other]", "QzHostId=7", "", "[System]", "QzHostId=2", "DBPath=/a", "QzHostDomain=a.com", "", "[New]", "Key=v"}, IO.File.ReadAllLines(path))
        Assert.Equal("7", ini.INIRead(path, "Other", "QzHostId"))
        Assert.Equal("", ini.INIRead(path, "Other", "DBPath"))
        IO.File.Delete(path)
        ' A missing file reads as an empty string.
        Assert.Equal("", ini.INIRead(path, "System", "DBPath"))
    End Sub

    <Fact>
    Public Sub SiteIdLinkExplainsTheId()
        Using form As Form1 = Open()
            Dim link As LinkLabel = CType(form.Controls("LinkLabel1"), LinkLabel)
            ' OnLinkClicked is not public, so it is invoked through reflection to raise
            ' LinkClicked without a mouse.
            Dim onLinkClicked As Reflection.MethodInfo = GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Assert.Equal({"站点ID号即站点标识符，打开IIS——展开站点列表可获得标识符"}, Boxes(Sub() onLinkClicked.Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})))
        End Using
    End Sub

    <Fact>
    Public Sub BestConfigurationNotes()
        Using form As Form1 = Open()
            Dim notes As String = Click(form, "Button2").Single()
            Assert.StartsWith("该工具仅用于站点绑定域名使用", notes)
            Assert.EndsWith("如果使用域名非空绑定模式，用户域名一多可能影响您的站点性能", notes)
        End Using
    End Sub
End Class
