''' <summary>
''' Starts the site with the project's own ./start on a free port, under a decimal-comma culture,
''' and stops its whole process tree afterwards.
''' </summary>
Public Class SiteFixture
    Implements IDisposable

    Private ReadOnly oSite As Process
    ''' <summary>
    ''' BaseAddress is set once the port is known, so the relative paths used below resolve against
    ''' the site.
    ''' </summary>
    Public ReadOnly Client As New HttpClient With {.Timeout = TimeSpan.FromSeconds(60)}

    Public Sub New()
        Dim sRoot As String = AppContext.BaseDirectory
        ' Walks up from the test output directory to the one holding start; trimming the slash
        ' makes GetDirectoryName return the parent rather than the same directory.
        Do Until IO.File.Exists(IO.Path.Combine(sRoot, "start"))
            sRoot = IO.Path.GetDirectoryName(sRoot.TrimEnd("/"c))
        Loop
        ' Port 0 lets the OS pick a free port, and stopping the listener leaves that port for the
        ' site to bind.
        Dim oListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oListener.Start()
        Dim iPort As Integer = CType(oListener.LocalEndpoint, Net.IPEndPoint).Port
        oListener.Stop()

        Dim oStart As New ProcessStartInfo(IO.Path.Combine(sRoot, "start")) With {.WorkingDirectory = sRoot}
        oStart.Environment("PORT") = iPort.ToString
        ' Under a German locale decimals format with a comma, so tests can check that values such
        ' as 0.4 still render with a point.
        oStart.Environment("LANG") = "de_DE.UTF-8"
        oSite = Process.Start(oStart)
        Client.BaseAddress = New Uri("http://127.0.0.1:" & iPort & "/")

        ' Polls every 500 ms for up to three minutes; refused connections arrive as
        ' AggregateException and are ignored, but an exited site process fails at once.
        Dim dDeadline As Date = Date.Now.AddMinutes(3)
        Do
            Try
                If Client.GetAsync("Default.aspx").Result.IsSuccessStatusCode Then Exit Do
            Catch ex As AggregateException
            End Try
            If Date.Now > dDeadline OrElse oSite.HasExited Then Throw New Exception("The site did not answer")
            Threading.Thread.Sleep(500)
        Loop
    End Sub

    Public Function GetPage(ByVal sPath As String) As String
        Dim oResponse As HttpResponseMessage = Client.GetAsync(sPath).Result
        oResponse.EnsureSuccessStatusCode()
        Return oResponse.Content.ReadAsStringAsync().Result
    End Function

    ''' <summary>Posts sPage's form back with all its hidden fields and the given field of the action.</summary>
    Public Function PostBack(ByVal sPath As String, ByVal sPage As String, ByVal sField As String, ByVal sValue As String) As String
        Dim oFields As New Dictionary(Of String, String)
        ' Depends on the exact attribute order type, name, id, value; values are HTML-decoded
        ' because FormUrlEncodedContent encodes them again.
        For Each oMatch As Match In Regex.Matches(sPage, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""")
            oFields(oMatch.Groups(1).Value) = Net.WebUtility.HtmlDecode(oMatch.Groups(2).Value)
        Next
        ' Set last so it overrides a hidden field of the same name, such as __EVENTTARGET.
        oFields(sField) = sValue
        Dim oResponse As HttpResponseMessage = Client.PostAsync(sPath, New FormUrlEncodedContent(oFields)).Result
        oResponse.EnsureSuccessStatusCode()
        Return oResponse.Content.ReadAsStringAsync().Result
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kill(True) ends the whole process tree, so children started by ./start stop too.
        If Not oSite.HasExited Then oSite.Kill(True)
        oSite.WaitForExit()
    End Sub
End Class
