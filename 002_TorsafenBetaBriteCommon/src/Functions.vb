Imports System.Xml
Imports System.Net

Public Module Functions
    ''' <summary>
    ''' Returns every feed item title, each prefixed with "&lt;newline&gt;": items A and B give
    ''' "&lt;newline&gt;A&lt;newline&gt;B", and no items give an empty string.
    ''' </summary>
    Public Function GetTopStories() As String
        Dim iCount As Integer
        Dim xnl As XmlNodeList
        Dim req As HttpWebRequest
        Dim resp As HttpWebResponse
        Dim buffer() As Byte
        Dim tstr As String = String.Empty

        buffer = New Byte(4096) {}

        Dim url As String = "http://rss.cnn.com/rss/cnn_topstories.rss"

        req = CType(HttpWebRequest.Create(url), HttpWebRequest)
        Dim feed As New IO.MemoryStream
        resp = CType(req.GetResponse(), HttpWebResponse)
        Using resp
            ' Copies the response into memory in chunks until Read returns 0, so parsing starts
            ' only after the whole feed has arrived.
            iCount = resp.GetResponseStream().Read(buffer, 0, 4096)
            Do While iCount > 0
                feed.Write(buffer, 0, iCount)
                Array.Clear(buffer, 0, 4096)
                iCount = resp.GetResponseStream().Read(buffer, 0, 4096)
            Loop
        End Using

        Dim doc As New XmlDocument
        doc.XmlResolver = Nothing
        ' Rewinds after writing, or Load would start reading at the stream's end.
        feed.Position = 0
        doc.Load(feed)
        xnl = doc.SelectNodes("/rss/channel/item")
        For tcount As Integer = 0 To xnl.Count - 1
            tstr = tstr & "<newline>" & xnl(tcount).SelectSingleNode("title").InnerText
        Next
        Return tstr
    End Function
End Module
