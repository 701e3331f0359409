' Renders a grid of movie tiles from an XML list. Page_Load loads the file and counts its movie
' elements into shared fields, so it must run before writeList. writeList then fills an HTML
' template once per movie and writes each tile straight into the response.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml
Imports System.Web

Partial Class streaming_v_Default
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState


    ''' <summary>
    ''' Tile template. Each placeholder is swapped in writeList, and String.Replace swaps every
    ''' occurrence, so all four __Link anchors get the same URL.
    ''' </summary>
    Dim movieListDiv As String = "<div class=""col-xs-6 col-sm-4 col-md-3 col-lg-2"">" & vbCrLf & _
                                    "<div class=""item"">" & vbCrLf & _
                                        "<div class=""pos-rlt"">" & _
                                        "<div class=""item-overlay opacity r r-2x bg-black"">" & vbCrLf & _
                                            "<div class=""center text-center m-t-n"">" & vbCrLf & _
                                                "<a href=""__Link"" target=""_blank""><i class=""icon-cloud-download i-4x""></i></a>" & vbCrLf & _
                                            "</div>" & _
                                        "</div>" & _
                                        "<a href=""__Link"" target=""_blank""><img src=""__ImgPath"" alt="""" class=""r r-2x img-full"" /></a>" & vbCrLf & _
                                    "</div>" & _
                                    "<div class=""padder-v"">" & vbCrLf & _
                                        "<a href=""__Link"" target=""_blank"" class=""text-ellipsis"">__Title</a>" & vbCrLf & _
                                        "<a href=""__Link"" target=""_blank"" class=""text-ellipsis text-xs text-muted"">__Release</a>" & vbCrLf & _
                                    "</div>" & _
                                    "</div>" & _
                                "</div>" & vbCrLf

    ''' <summary>
    ''' Filled in Page_Load and read by writeList, so both calls must happen in the same request.
    ''' </summary>
    Dim movieList As New XmlDocument
    Dim counter As Integer

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Clearing the resolver stops the loader from fetching external DTDs or entities named in
        ' the file.
        movieList.XmlResolver = Nothing
        movieList.Load(Me.Page.MapPath("/config/movie.xml"))
        counter = movieList.SelectSingleNode("MovieList").SelectNodes("movie").Count
    End Sub

    Protected Sub writeList()

        Dim imgPath, movieLink, releaseDate, movieTitle As String

        ' With zero movies the loop body never runs and nothing is written.
        For i As Integer = 0 To counter - 1
            ' If a movie lacks any of the four attributes, ItemOf returns Nothing and reading
            ' Value throws.
            imgPath = movieList.SelectSingleNode("MovieList").SelectNodes("movie")(i).Attributes.ItemOf("img").Value
            ' Backslashes become URL slashes, e.g. path "drama\a.mp4" yields link
            ' "/access_res_movie/drama/a.mp4".
            movieLink = movieList.SelectSingleNode("MovieList").SelectNodes("movie")(i).Attributes.ItemOf("path").Value.Replace("\", "/")
            releaseDate = movieList.SelectSingleNode("MovieList").SelectNodes("movie")(i).Attributes.ItemOf("release").Value
            movieTitle = movieList.SelectSingleNode("MovieList").SelectNodes("movie")(i).Attributes.ItemOf("name").Value
            Response.Write(movieListDiv.Replace("__Link", "/access_res_movie/" & movieLink).Replace("__ImgPath", "/res/" & imgPath).Replace("__Title", movieTitle).Replace("__Release", releaseDate))

            ' Tiles are two per row at xs width (col-xs-6), so a clearfix follows every second
            ' tile (i = 1, 3, …).
            If (i + 1) Mod 2 = 0 Then
                Response.Write("<div class=""clearfix visible-xs""></div>")
            End If

        Next


    End Sub

End Class
