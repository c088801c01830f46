' Stand-in for the program's update server (CNT.ControllaEScaricaAggiornamento): on 127.0.0.1 it answers
' GET .../?ext=zip with the JSON list [{"name":"..."}] of the folder's *.zip files and GET .../NAME with that file.
' Usage: mono UpdateServer.exe FOLDER [PORT]   (port 8642 by default)
Imports System.IO
Imports System.Net

Module Program
    Sub Main(args As String())
        Dim Cartella = args(0), Porta = If(args.Length > 1, args(1), "8642")
        Dim L As New HttpListener
        L.Prefixes.Add("http://127.0.0.1:" & Porta & "/")
        L.Start()
        Console.WriteLine("Serving " & Cartella & " at http://127.0.0.1:" & Porta & "/_updates/")
        Do
            Dim C = L.GetContext()
            Dim Nome = Uri.UnescapeDataString(C.Request.Url.AbsolutePath.Split("/"c).Last)
            Dim Dati As Byte() = {}
            If Nome = "" Then
                Dim Nomi = Directory.GetFiles(Cartella, "*." & If(C.Request.QueryString("ext"), "*")).Select(Function(f) "{""name"":""" & Path.GetFileName(f).Replace("\", "\\").Replace("""", "\""") & """}")
                Dati = Text.Encoding.UTF8.GetBytes("[" & String.Join(",", Nomi) & "]")
                C.Response.ContentType = "application/json"
            ElseIf File.Exists(Path.Combine(Cartella, Nome)) Then
                Dati = File.ReadAllBytes(Path.Combine(Cartella, Nome))
            Else
                C.Response.StatusCode = 404
            End If
            Console.WriteLine(C.Request.HttpMethod & " " & C.Request.Url.PathAndQuery & " -> " & C.Response.StatusCode)
            C.Response.OutputStream.Write(Dati, 0, Dati.Length)
            C.Response.Close()
        Loop
    End Sub
End Module
