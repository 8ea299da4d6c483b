' Plain local stand-in for the vendor's web scripts: hole_versionen.php, downloads, lizenz.php, empfange_logdatei.php, sende_email.php.
' Folder: Programm_<a.b.c.d>.zip and Dokumente_<n>.zip are offered; uploads and mails go to empfangen/.
Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web

Module ZalleVanServer
    Dim Ordner As String
    ReadOnly L1 As Encoding = Encoding.GetEncoding(28591)

    Sub Main(args As String())
        If args.Length < 2 Then Console.Error.WriteLine("ZalleVanServer.exe <port> <ordner>") : Environment.Exit(2)
        Ordner = Path.GetFullPath(args(1))
        Dim h As New HttpListener
        h.Prefixes.Add($"http://127.0.0.1:{args(0)}/")
        h.Start()
        Console.WriteLine($"ZalleVanServer http://127.0.0.1:{args(0)}/ {Ordner}")
        Do
            Dim c = h.GetContext()
            Try
                Beantworte(c.Request, c.Response)
            Catch ex As Exception
                Console.Error.WriteLine(ex.ToString())
                Try : c.Response.StatusCode = 500 : Catch : End Try
            End Try
            Console.WriteLine($"{c.Request.HttpMethod} {c.Request.RawUrl} {c.Response.StatusCode}")
            c.Response.Close()
        Loop
    End Sub

    Sub Beantworte(q As HttpListenerRequest, r As HttpListenerResponse)
        Dim name = Path.GetFileName(Uri.UnescapeDataString(q.Url.AbsolutePath))
        Dim roh As Byte()
        Using m As New MemoryStream
            q.InputStream.CopyTo(m) : roh = m.ToArray()
        End Using
        Dim p = HttpUtility.ParseQueryString(q.Url.Query)
        Dim multipart = If(q.ContentType, "").StartsWith("multipart/form-data")
        If Not multipart Then p.Add(HttpUtility.ParseQueryString(Encoding.UTF8.GetString(roh)))
        Select Case name.ToLowerInvariant()
            Case "hole_versionen.php"
                Sende(r, Versionen(p("art"), q.Url.GetLeftPart(UriPartial.Authority) & "/"))
            Case "lizenz.php"
                If String.IsNullOrEmpty(p("hardwareid")) Then
                    Sende(r, "code=-1;meldung=Es wurde keine Hardware-ID übergeben.")
                ElseIf p("aktion") = "HoleLizenzDaten" Then
                    Sende(r, "code=1;meldung=Zu dieser Hardware-ID gibt es keine Lizenz.")
                Else
                    Sende(r, "code=2;meldung=Es wird keine Lizenz angelegt.")
                End If
            Case "empfange_logdatei.php"
                Dim datei As String = Nothing
                If multipart Then datei = Teile(q.ContentType, L1.GetString(roh), p)
                If datei Is Nothing Then Sende(r, "Keine Logdatei empfangen.", 400) : Return
                Dim ziel = Path.GetFileName(If(p("zieldateiname"), ""))
                If ziel = "" Then ziel = $"logdatei_{Now:yyyyMMdd_HHmmss_fff}.txt"
                File.WriteAllBytes(Empfangen(ziel), L1.GetBytes(datei))
                Sende(r, "OK " & ziel)
            Case "sende_email.php"
                Dim ziel = $"email_{Now:yyyyMMdd_HHmmss_fff}.txt"
                File.WriteAllText(Empfangen(ziel), $"An: {p("emailadresse")}{vbLf}Betreff: {p("betreff")}{vbLf}{vbLf}{p("emailtext")}")
                Sende(r, "OK " & ziel)
            Case Else
                Dim f = Path.Combine(Ordner, name)
                If name = "" OrElse Not File.Exists(f) Then Sende(r, "Nicht gefunden.", 404) : Return
                r.ContentType = "application/octet-stream"
                Using s = File.OpenRead(f)
                    r.ContentLength64 = s.Length
                    s.CopyTo(r.OutputStream)
                End Using
        End Select
    End Sub

    Function Versionen(art As String, basis As String) As String
        Dim muster = If(art = "Programm", "^Programm_(\d{1,4}(\.\d{1,4}){0,3})\.zip$", If(art = "Dokumente", "^Dokumente_(\d{1,15})\.zip$", "^$"))
        Dim liste As New SortedList(Of Long, String)
        For Each f In Directory.GetFiles(Ordner)
            Dim n = Path.GetFileName(f), m = Regex.Match(n, muster, RegexOptions.IgnoreCase)
            If Not m.Success Then Continue For
            Dim v = m.Groups(1).Value, nr = CLng(v.Split("."c)(0))
            If art = "Programm" Then
                Dim t = (v & ".0.0.0").Split("."c).Take(4).Select(Function(s) CInt(s).ToString()).ToArray()
                v = String.Join(".", t)
                nr = CLng(String.Concat(t.Select(Function(s) s.PadLeft(4, "0"c))))
            End If
            Dim url = basis & Uri.EscapeDataString(n)
            liste(nr) = $"{art};{url};{url};{nr};{v}"
        Next
        Dim neueste = liste.Values.Reverse()
        Return If(art = "Programm", If(neueste.FirstOrDefault(), ""), String.Join("<br>", neueste))
    End Function

    Function Teile(typ As String, text As String, p As NameValueCollection) As String
        Dim datei As String = Nothing
        For Each teil In text.Split({"--" & Regex.Match(typ, "boundary=""?([^"";]+)").Groups(1).Value}, StringSplitOptions.None)
            Dim i = teil.IndexOf(vbCrLf & vbCrLf)
            If i < 0 Then Continue For
            Dim kopf = teil.Substring(0, i), inhalt = teil.Substring(i + 4)
            If inhalt.EndsWith(vbCrLf) Then inhalt = inhalt.Substring(0, inhalt.Length - 2)
            If Regex.IsMatch(kopf, "[; ]filename=", RegexOptions.IgnoreCase) Then
                If datei Is Nothing Then datei = inhalt
            Else
                p(Regex.Match(kopf, "[; ]name=""?([^"";\r]*)").Groups(1).Value) = Encoding.UTF8.GetString(L1.GetBytes(inhalt))
            End If
        Next
        Return datei
    End Function

    Function Empfangen(datei As String) As String
        Return Path.Combine(Directory.CreateDirectory(Path.Combine(Ordner, "empfangen")).FullName, datei)
    End Function

    Sub Sende(r As HttpListenerResponse, s As String, Optional code As Integer = 200)
        Dim b = Encoding.UTF8.GetBytes(s)
        r.StatusCode = code
        r.ContentType = "text/plain; charset=utf-8"
        r.ContentLength64 = b.Length
        r.OutputStream.Write(b, 0, b.Length)
    End Sub
End Module
