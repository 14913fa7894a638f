' The tests share the files beside the program and one display, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Drives Form1 as a user would, closing its message boxes and reading their text.</summary>
Friend Module Ui

    Friend ReadOnly IniFile As String = IO.Path.Combine(Application.StartupPath, "QzClientDomain.ini")

    ''' <summary>Runs action and returns the text of each message box it showed, closing the boxes.</summary>
    Friend Function Boxes(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToArray()
                        texts.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
                        box.Close()
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return texts
    End Function

    ''' <summary>Starts Form1 and closes its greeting box.</summary>
    Friend Function Open() As Form1
        Dim form As New Form1
        Assert.Equal({"该工具用于绑定代理用户站点域名，请认真填写"}, Boxes(AddressOf form.Show))
        Return form
    End Function

    ''' <summary>The site ID, domains and database path fields.</summary>
    Friend Property Fields(ByVal form As Form1) As String()
        Get
            Return {"zhukongid", "sitedomain", "dbpath"}.Select(Function(name) form.Controls(name).Text).ToArray()
        End Get
        Set(ByVal values As String())
            form.Controls("zhukongid").Text = values(0)
            form.Controls("sitedomain").Text = values(1)
            form.Controls("dbpath").Text = values(2)
        End Set
    End Property

    Friend Function Click(ByVal form As Form1, ByVal button As String) As List(Of String)
        Return Boxes(AddressOf CType(form.Controls(button), Button).PerformClick)
    End Function
End Module
