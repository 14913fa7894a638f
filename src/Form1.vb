' Binds extra host-header domains to a local IIS web site through the IIS ADSI provider. On load
' the site ID, domain list and Access database path come from an ini file beside the executable,
' and a button writes them back. The bind handler reads agent domains from the database and
' prepends them to the typed domains. It drops any that CheckDomain finds already bound on some
' site, removes repeats and writes the rest as the site's ServerBindings.
Imports System.Data.OleDb

Public Class Form1

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        MsgBox("站点ID号即站点标识符，打开IIS——展开站点列表可获得标识符")
    End Sub

    Private Sub cmdagent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdagent.Click
        If zhukongid.Text = "" Then
            MsgBox("主控站点ID未填写，请先填写该ID号")
            Exit Sub
        End If

        If sitedomain.Text = "" Then
            MsgBox("您的主控域名未填写，请填写您的域名")
            Exit Sub
        End If


        ' A leading or trailing comma would leave an empty entry after Split, which would become
        ' the bare binding ":80:".
        If Strings.Left(sitedomain.Text, 1) = "," Or Strings.Right(sitedomain.Text, 1) = "," Then
            MsgBox("域名不能以"",""开头或者结束")
            Exit Sub
        End If


        If dbpath.Text = "" Then
            MsgBox("数据库路径未填写")
            Exit Sub
        End If

        Dim strSql As String = "Select [AgentDomain] from [Qz_AgentSet] Where [AgentDomain]<>'' And [AgentDomain] Is Not Null"
        Dim cn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbpath.Text & ";Persist Security Info=true")
        Dim cmd As New OleDbCommand(strSql, cn)
        ' Errors from both Open and ExecuteReader are trapped. Err is checked once afterwards, so
        ' a wrong path and a missing table both end in the same path message.
        On Error Resume Next
        cn.Open()
        Dim dr As OleDbDataReader

        Dim agentdomain, newdomain, noexistdomain As String
        dr = cmd.ExecuteReader
        If Err.Number <> 0 Then
            cn.Close()
            MsgBox("数据库路径不正确")
            Exit Sub
        End If
        On Error GoTo 0

        ' Spaces are removed everywhere, not only at the ends, so "a.com, b.com" becomes
        ' "a.com,b.com".
        newdomain = Replace(Trim(sitedomain.Text), " ", "")

        Do While dr.Read

            agentdomain = dr("AgentDomain")

            ' Placeholder rows are skipped. Each other row is prepended, so rows x and y with
            ' typed "a" give "y,x,a".
            If agentdomain <> "n+o+t+h+i+n+g.com" Then

                newdomain = agentdomain & "," & newdomain
            End If
        Loop
        dr.Close()
        cn.Close()

        ' Reached when the typed text was only spaces and no agent domain was added.
        If newdomain = "" Then
            MsgBox("无绑定数据")
            Exit Sub

        End If

        ' CheckDomain ignores case anyway, so lowercasing mainly makes the duplicate removal below
        ' treat "A.com" and "a.com" as one.
        newdomain = LCase(newdomain)


        Dim domainarray As Array
        Dim lp, lp1, ic1 As Integer
        Dim lp_array As Array

        ' Holds the array form of ServerBindings, one ":80:domain" string per entry; it is resized
        ' before use.
        Dim shuzu(1) As Object

        Dim iis_site As Object
        ' The site's bindings are overwritten with a placeholder and saved first, so CheckDomain,
        ' which scans every site including this one, does not count this site's old domains as
        ' conflicts. They are kept in oldbindings and put back where the binding fails.
        iis_site = GetObject("IIS://localhost/w3svc/" & zhukongid.Text)
        Dim oldbindings As Object = iis_site.ServerBindings

        '将原来域名附加清空

        iis_site.ServerBindings = ":80:n_o_t_h_i_n_g_c_l_e_a_r_._c_o_m"
        iis_site.SetInfo()
        iis_site = Nothing

        ' The site object is fetched again after SetInfo, so the assignments below start from the
        ' saved placeholder state.
        iis_site = GetObject("IIS://localhost/w3svc/" & zhukongid.Text)
        If InStr(newdomain, ",") <> 0 Then

            ' For "y,x,a", each part is checked and the survivors are joined with a leading comma,
            ' giving ",y,a" if x conflicts. The leading comma is cut below.
            domainarray = Split(newdomain, ",", , CompareMethod.Binary)

            newdomain = ""
            For lp = 0 To UBound(domainarray)

                If Me.CheckDomain(":80:" & domainarray(lp)) = True Then
                    newdomain = newdomain & "," & domainarray(lp)
                End If
            Next

            If newdomain <> "" Then
                newdomain = Strings.Right(newdomain, Len(newdomain) - 1)
            Else
                ' Every domain conflicted. The placeholder is already saved, so the old bindings
                ' must be written back.
                iis_site.ServerBindings = oldbindings
                iis_site.SetInfo()
                MsgBox("绑定失败，域名有冲突")
                Exit Sub
            End If



            If InStr(newdomain, ",") <> 0 Then
                domainarray = Split(newdomain, ",", , CompareMethod.Binary)
                noexistdomain = ","

                For lp1 = 0 To UBound(domainarray)

                    ' The split gives one part only when ",domain," is not kept yet.
                    lp_array = Split(noexistdomain, "," & domainarray(lp1) & ",")

                    If UBound(lp_array) = 0 Then

                        ' Only the first copy is kept, so "a,b,a" becomes ",a,b,".
                        noexistdomain = noexistdomain & domainarray(lp1) & ","

                    End If
                Next
                ' noexistdomain starts as "," and so is never empty here. The two trims strip the
                ' outer commas, so ",a,b," becomes "a,b".
                If noexistdomain <> "" Then
                    noexistdomain = Strings.Left(noexistdomain, Len(noexistdomain) - 1)
                    noexistdomain = Strings.Right(noexistdomain, Len(noexistdomain) - 1)

                Else
                    MsgBox("绑定失败，您所要绑的域名有冲突")
                    Exit Sub

                End If


                ' Several domains are set as an array of bindings, while a single one is set as a
                ' plain string.
                If InStr(noexistdomain, ",") <> 0 Then

                    domainarray = Split(noexistdomain, ",", , CompareMethod.Binary)
                    ReDim shuzu(UBound(domainarray))
                    For ic1 = 0 To UBound(domainarray)
                        shuzu(ic1) = ":80:" & domainarray(ic1)

                    Next

                    iis_site.ServerBindings = shuzu

                Else

                    iis_site.ServerBindings = ":80:" & noexistdomain

                End If

            Else
                ' A single survivor is checked again before it is set.
                If CheckDomain(":80:" & newdomain) = True Then
                    iis_site.ServerBindings = ":80:" & newdomain
                End If
            End If
        Else

            ' With one domain and no comma, a conflict restores the old bindings just as the
            ' all-conflict case does.
            If CheckDomain(":80:" & newdomain) = False Then
                iis_site.ServerBindings = oldbindings
                iis_site.SetInfo()
                MsgBox("绑定失败，域名有冲突")
                Exit Sub
            End If
            iis_site.ServerBindings = ":80:" & newdomain
        End If

        ' The assignments only change the cached object until SetInfo commits them to IIS.
        iis_site.SetInfo()
        iis_site = Nothing
        MsgBox("恭喜，绑定成功，建议您保存一下配置")

    End Sub

    ''' <summary>
    ''' Returns True only when no IIsWebServer under w3svc has a binding equal, ignoring case, to
    ''' the given ":80:host" string, and False on the first match.
    ''' </summary>
    Function CheckDomain(ByVal domain As String)
        On Error Resume Next
        Err.Clear()
        Dim si As Object
        Dim webSite As Object
        Dim i As Integer
        Dim Bindings As Object
        si = GetObject("IIS://localhost/w3svc")
        For Each webSite In si
            ' Other kinds of child nodes under w3svc have no site bindings and are skipped.
            If webSite.Class = "IIsWebServer" Then
                Bindings = webSite.ServerBindings
                For i = 0 To UBound(Bindings)
                    If UCase(domain) = UCase(Bindings(i)) Then
                        CheckDomain = False
                        Exit Function
                    End If
                Next
            End If
        Next
        si = Nothing
        CheckDomain = True
    End Function
    '判断域名是否冲突

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MsgBox("该工具用于绑定代理用户站点域名，请认真填写")
        Dim ini As CIniAccess = New CIniAccess
        ' Reads the three keys of the [System] section, which the save button writes back.
        zhukongid.Text = ini.INIRead(Application.StartupPath & "\QzClientDomain.ini", "System", "QzHostId")
        sitedomain.Text = ini.INIRead(Application.StartupPath & "\QzClientDomain.ini", "System", "QzHostDomain")
        dbpath.Text = ini.INIRead(Application.StartupPath & "\QzClientDomain.ini", "System", "DBPath")


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ini As CIniAccess = New CIniAccess
        ini.INIWrite(Application.StartupPath & "\QzClientDomain.ini", "System", "QzHostId", zhukongid.Text)
        ini.INIWrite(Application.StartupPath & "\QzClientDomain.ini", "System", "QzHostDomain", sitedomain.Text)
        ini.INIWrite(Application.StartupPath & "\QzClientDomain.ini", "System", "DBPath", dbpath.Text)
        MsgBox("保存成功!")
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        MsgBox("该工具仅用于站点绑定域名使用，如果您的服务器泛域名站是空余的，建议您使用空域名绑定模式" + vbCr + "即站点不绑任何域名，这样就可以使未绑定的域名都能访问到该站，从而实现代理用户可自主更换域名效果。" + vbCr + "如果使用域名非空绑定模式，用户域名一多可能影响您的站点性能")
    End Sub
End Class
