' Stand-in for the express-query web service (no network here). Serves GET /query?type=&postid=
' on 127.0.0.1, port from the first argument (default 8123, as in TorviDor.exe.config), from
' parcels.json beside it: courier code, then number, then the parcel's entries, newest first.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web.Script.Serialization

Module KdService

    Sub Main(ByVal args() As String)
        Dim port = If(args.Length > 0, args(0), "8123")
        Dim json As New JavaScriptSerializer
        Dim parcels = json.DeserializeObject(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "parcels.json")))

        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/query/")
        listener.Start()
        Console.WriteLine("Serving http://127.0.0.1:{0}/query", port)
        Do
            Dim context = listener.GetContext()
            Dim type = context.Request.QueryString("type") & ""
            Dim postid = context.Request.QueryString("postid") & ""
            Dim answer As New Dictionary(Of String, Object)
            If parcels.ContainsKey(type) AndAlso parcels(type).ContainsKey(postid) Then
                answer("status") = "200"
                answer("message") = "ok"
                answer("data") = parcels(type)(postid)
            Else
                answer("status") = "201"
                answer("message") = "no such parcel"
                answer("data") = New Object() {}
            End If
            Dim body = Encoding.UTF8.GetBytes(json.Serialize(answer))
            context.Response.ContentType = "application/json; charset=utf-8"
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        Loop
    End Sub
End Module
