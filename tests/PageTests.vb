Public Class PageTests

    ' Starts the site as ./start does and reads the page that the shipped config/movie.xml gives.
    <Fact>
    Public Sub ServesOneTilePerMovie()
        Dim root = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../.."))
        Using site = Process.Start(Path.Combine(root, "start")), client As New HttpClient With {.Timeout = TimeSpan.FromSeconds(60)}
            Try
                ' The first request compiles the page, so the site may take a while to answer.
                Dim page As String = Nothing
                For attempt = 1 To 60
                    Try
                        page = client.GetStringAsync("http://127.0.0.1:8080/").Result
                        Exit For
                    Catch ex As AggregateException When attempt < 60
                        Thread.Sleep(1000)
                    End Try
                Next
                Assert.Contains("<a href=""/access_res_movie/drama/harbour_nights.mp4"" target=""_blank"" class=""text-ellipsis"">Harbour Nights</a>", page)
                Assert.Contains("<img src=""/res/blank.png""", page)
                Assert.Contains(">2021</a>", page)
                ' Three movies: a clearfix after the second tile only.
                Assert.Equal(1, page.Split("clearfix visible-xs").Length - 1)
            Finally
                site.Kill(True)
            End Try
        End Using
    End Sub

End Class
