Imports System.Net
Imports eAgentur

Namespace Server

    ' GET /name answers the DataBlock's setting of that name, or 404.
    Public Class clHTTPServer
        ''' <summary>
        ''' Source of every answer; the request path selects which of its settings is returned.
        ''' </summary>
        Private ReadOnly DataBlock As clDataBlock
        Private ReadOnly Listener As New HttpListener

        Public Sub New(DataBlock As clDataBlock)
            Me.DataBlock = DataBlock
            Listener.Prefixes.Add("http://localhost:8480/")
        End Sub

        ''' <summary>
        ''' Async Sub returns to the caller at the first Await, then keeps handling requests one at
        ''' a time, each awaited before the next.
        ''' </summary>
        Public Async Sub Start()
            Listener.Start()
            Do
                Dim Context = Await Listener.GetContextAsync()
                ' The leading slash is stripped, so a request for "/Users" looks up the setting
                ' "Users".
                Dim Value = DataBlock.Settings(Context.Request.Url.AbsolutePath.Substring(1))
                If Value Is Nothing Then Context.Response.StatusCode = 404
                ' An unknown name gets status 404 with an empty body; otherwise the setting's text
                ' goes out as UTF-8.
                Context.Response.Close(Text.Encoding.UTF8.GetBytes(If(Value, "")), False)
            Loop
        End Sub
    End Class

End Namespace
