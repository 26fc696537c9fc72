''' <summary>
''' Serves a copy of src/ with a fresh database through the README's start command (nginx and
''' fastcgi-mono-server4 on 127.0.0.1:18080), for all the tests of the "Host" collection.
''' </summary>
Public Class Host
    Implements IDisposable

    Public Const Port As Integer = 18080
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "editfolderlink-tests")
    Public ReadOnly BaseUrl As String = "http://127.0.0.1:" & Port
    Private ReadOnly Server As Process

    Public Sub New()
        Dim Project As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", ".."))
        ' Copies src to a fresh directory and deletes its App_Data .db files, so the served copy
        ' starts without the database from the source tree.
        Run("bash", "-c ""rm -rf '" & Root & "' && cp -r '" & Project & "/src' '" & Root & "' && rm -f '" & Root & "'/App_Data/*.db""")
        Dim Start As New ProcessStartInfo("bash", "'" & Project & "/start'") With {.UseShellExecute = False}
        Start.EnvironmentVariables("WEBROOT") = Root
        Start.EnvironmentVariables("PORT") = Port.ToString
        Server = Process.Start(Start)
        Dim Client As New HttpClient()
        Dim Deadline As Date = Date.Now.AddSeconds(120)
        Do
            Try
                ' Polls every half second until the page answers with success. While the server
                ' isn't up, refused connections surface from Result as AggregateException and are
                ' ignored.
                If Client.GetAsync(BaseUrl & "/passwords/default.aspx").Result.IsSuccessStatusCode Then Exit Do
            Catch ex As AggregateException
            End Try
            If Date.Now > Deadline Then Throw New TimeoutException("The site did not start.")
            Threading.Thread.Sleep(500)
        Loop
    End Sub

    ''' <summary>Runs SQL on the served copy's database and returns what sqlite3 prints.</summary>
    Public Function Sql(ByVal Statement As String) As String
        ' The statement is passed as one double-quoted argument, and Trim drops sqlite3's trailing
        ' newline.
        Return Run("sqlite3", "'" & Root & "/App_Data/Passwordstate.db' """ & Statement & """").Trim
    End Function

    Public Shared Function Run(ByVal FileName As String, ByVal Arguments As String) As String
        Dim Info As New ProcessStartInfo(FileName, Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using Proc As Process = Process.Start(Info)
            ' Output is read to the end before waiting, so a child that fills the pipe can't
            ' block.
            Dim Output As String = Proc.StandardOutput.ReadToEnd()
            Proc.WaitForExit()
            Return Output
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Run("kill", Server.Id.ToString)
        Server.WaitForExit(10000)
    End Sub
End Class

''' <summary>
''' xUnit creates one Host for every test class in the Host collection and disposes it after the
''' last one finishes.
''' </summary>
<CollectionDefinition("Host")>
Public Class HostCollection
    Implements ICollectionFixture(Of Host)
End Class
