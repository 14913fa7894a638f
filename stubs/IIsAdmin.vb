' Stand-in for IIS, which exists only on Windows: what Form1 reaches through
' GetObject("IIS://localhost/w3svc") and GetObject("IIS://localhost/w3svc/id"). The web sites live in
' w3svc.txt beside the program, one line a site: its id, then its ServerBindings (":port:host"),
' separated by spaces. Visual Basic finds this GetObject before Microsoft.VisualBasic's.
Public Module IIsAdmin

    Friend ReadOnly SitesFile As String = IO.Path.Combine(Application.StartupPath, "w3svc.txt")

    ' Splits a line of the sites file into the site's id and its bindings.
    Friend Function Fields(ByVal line As String) As String()
        Return line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>Returns the web service, whose For Each gives its sites, or for ".../w3svc/id" that one site.</summary>
    Public Function GetObject(ByVal path As String) As Object
        Dim sites As New List(Of IIsWebServer)
        For Each line As String In IO.File.ReadAllLines(SitesFile)
            Dim site() As String = Fields(line)
            If site.Length > 0 Then sites.Add(New IIsWebServer(site(0), site.Skip(1).ToArray()))
        Next
        If String.Equals(path, "IIS://localhost/w3svc", StringComparison.OrdinalIgnoreCase) Then Return sites
        For Each site As IIsWebServer In sites
            If String.Equals(path, "IIS://localhost/w3svc/" & site.Id, StringComparison.OrdinalIgnoreCase) Then Return site
        Next
        Throw New ArgumentException("No IIS object at " & path)
    End Function
End Module

''' <summary>A web site of the stand-in IIS.</summary>
Public Class IIsWebServer
    Public ReadOnly Id As String
    Private Bindings() As String

    Public Sub New(ByVal id As String, ByVal bindings() As String)
        Me.Id = id
        Me.Bindings = bindings
    End Sub

    Public ReadOnly Property [Class] As String = "IIsWebServer"

    ''' <summary>Read as an array of ":port:host" strings; written with one string or an array of them.</summary>
    Public Property ServerBindings As Object
        Get
            Return Bindings
        End Get
        Set(ByVal value As Object)
            Bindings = If(TypeOf value Is String, New String() {value}, Array.ConvertAll(CType(value, Object()), Function(b) CStr(b)))
        End Set
    End Property

    ''' <summary>Saves this site's bindings to the sites file; the other sites stay as they are.</summary>
    Public Sub SetInfo()
        Dim lines() As String = IO.File.ReadAllLines(SitesFile)
        For i As Integer = 0 To lines.Length - 1
            If Fields(lines(i)).FirstOrDefault() = Id Then lines(i) = Id & " " & String.Join(" ", Bindings)
        Next
        IO.File.WriteAllLines(SitesFile, lines)
    End Sub
End Class
