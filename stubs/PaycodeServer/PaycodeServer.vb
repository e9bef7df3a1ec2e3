' Stand-in for the pay-code web service and Baidu's speech service, which this machine cannot reach.
' Usage: mono PaycodeServer.exe PORT [VERSION [UPTIME [URL]]]  (the last three answer checkupdate).
' It listens on 127.0.0.1 and keeps logins, orders and speech tokens in memory. Two phone-side
' calls stand in for the phones: /phone/confirm_login/{login_code} confirms a login as WeChat
' would, and /phone/settle/{out_trade_no}/{TRADE_STATE} settles an order as the payer would.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web
Imports Newtonsoft.Json

Module PaycodeServer
    ReadOnly loginAuth As New Dictionary(Of String, String)   ' confirmed login code -> auth_code
    ReadOnly authCodes As New HashSet(Of String)
    ReadOnly orders As New Dictionary(Of String, String())    ' out_trade_no -> auth_code, fen, state
    ReadOnly tokens As New HashSet(Of String)
    ReadOnly tradeStates As String() = {"TRADE_SUCCESS", "TRADE_NOTPAY", "TRADE_CLOSED", "TRADE_REVOKED", "TRADE_ERROR"}
    Dim version As String = "1.0", uptime As String = Date.Today.ToString("yyyy-MM-dd"), updateUrl As String = ""

    Sub Main(args As String())
        If args.Length > 1 Then version = args(1)
        If args.Length > 2 Then uptime = args(2)
        If args.Length > 3 Then updateUrl = args(3)
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("PaycodeServer listening on http://127.0.0.1:" & args(0) & "/")
        Do
            Dim context = listener.GetContext()
            Try
                Handle(context)
            Catch ex As Exception
                Console.WriteLine(ex.ToString())
                context.Response.StatusCode = 500
            End Try
            context.Response.Close()
        Loop
    End Sub

    Function Json(ParamArray pairs As Object()) As Object
        Dim result As New Dictionary(Of String, Object)
        For i = 0 To pairs.Length - 1 Step 2
            result(pairs(i)) = pairs(i + 1)
        Next
        Return result
    End Function

    Sub Handle(context As HttpListenerContext)
        Dim path = context.Request.Url.AbsolutePath
        Dim parts = path.Trim("/"c).Split("/"c)
        Dim form = HttpUtility.ParseQueryString(context.Request.Url.Query)
        If context.Request.HttpMethod = "POST" Then
            form.Add(HttpUtility.ParseQueryString(New StreamReader(context.Request.InputStream, Encoding.UTF8).ReadToEnd()))
        End If
        Console.WriteLine(context.Request.HttpMethod & " " & context.Request.Url.PathAndQuery)
        Dim last = parts(parts.Length - 1)
        Dim answer As Object = Nothing
        SyncLock orders
            If path.Contains("/Wxapp/get_login_qrcode/login_code/") Then
                Send(context, "image/png", QrImage(last))
                Return
            ElseIf path.Contains("/Wxapp/get_login_code_status/login_code/") Then
                answer = If(loginAuth.ContainsKey(last), Json("status", 1, "auth_code", loginAuth(last)), Json("status", 0))
            ElseIf path.Contains("/Wxapp/refresh_auth_code/auth_code/") Then
                If authCodes.Remove(last) Then answer = Json("status", 1, "auth_code", NewCode(authCodes)) Else answer = Json("status", 0)
            ElseIf path.EndsWith("/Wxapp/scan_pay_v2") Then
                answer = ScanPay(form("auth_code"), form("money"), form("pay_id"))
            ElseIf path.EndsWith("/Wxapp/check_pay_v2") Then
                Dim order As String() = Nothing
                If orders.TryGetValue(form("out_trade_no") & "", order) AndAlso order(0) = form("auth_code") Then
                    answer = Json("status", 1, "trade_status", order(2))
                Else
                    answer = Json("status", 0)
                End If
            ElseIf path.EndsWith("/Paycode/checkupdate") Then
                answer = Json("version", version, "uptime", uptime, "url", updateUrl)
            ElseIf path.StartsWith("/phone/confirm_login/") Then
                If Not loginAuth.ContainsKey(last) Then loginAuth(last) = NewCode(authCodes)
                answer = Json("status", 1, "auth_code", loginAuth(last))
            ElseIf path.StartsWith("/phone/settle/") AndAlso parts.Length = 4 AndAlso orders.ContainsKey(parts(2)) AndAlso Array.IndexOf(tradeStates, last) >= 0 Then
                orders(parts(2))(2) = last
                answer = Json("status", 1, "trade_status", last, "money", orders(parts(2))(1))
            ElseIf path = "/oauth/2.0/token" Then
                If form("grant_type") <> "client_credentials" OrElse form("client_id") = "" OrElse form("client_secret") = "" Then
                    context.Response.StatusCode = 401
                    answer = Json("error", "invalid_client", "error_description", "unknown client id")
                Else
                    ' Any non-empty client id and secret get a token here, unlike Baidu's service,
                    ' which accepts only registered client credentials. This server also never
                    ' expires a token, whatever expires_in says.
                    answer = Json("access_token", NewCode(tokens), "expires_in", 2592000, "scope", "brain_all_scope audio_tts_post")
                End If
            ElseIf path = "/text2audio" Then
                If Not tokens.Contains(form("tok") & "") Then
                    answer = Json("err_no", 502, "err_msg", "access token invalid or no longer valid")
                ElseIf form("tex") = "" Then
                    answer = Json("err_no", 501, "err_msg", "no tex")
                Else
                    Send(context, "audio/wav", Speak(form("tex")))
                    Return
                End If
            Else
                context.Response.StatusCode = 404
                answer = Json("status", 0, "reason", "not found")
            End If
        End SyncLock
        Send(context, "application/json", Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(answer)))
    End Sub

    Function ScanPay(auth As String, money As String, payId As String) As Object
        Dim fen As Long
        If Not authCodes.Contains(auth & "") Then Return Json("status", 0, "reason", "登录已失效，请重新登录")
        If payId = "" OrElse Not System.Text.RegularExpressions.Regex.IsMatch(payId, "^[0-9]+$") Then Return Json("status", 0, "reason", "付款码无效，请重新扫码")
        If Not Long.TryParse(money, fen) OrElse fen <= 0 Then Return Json("status", 0, "reason", "收款金额无效")
        Dim tradeNo = Guid.NewGuid().ToString("N")
        orders(tradeNo) = {auth, money, "TRADE_PAYING"}
        Console.WriteLine("order " & tradeNo & ": " & fen & " fen")
        Return Json("status", 1, "out_trade_no", tradeNo)
    End Function

    Function NewCode(taken As HashSet(Of String)) As String
        Dim code = Guid.NewGuid().ToString("N")
        taken.Add(code)
        Return code
    End Function

    Sub Send(context As HttpListenerContext, type As String, body As Byte())
        context.Response.ContentType = type
        context.Response.ContentLength64 = body.Length
        context.Response.OutputStream.Write(body, 0, body.Length)
    End Sub

    ' The login picture: the login code in plain text, in four lines of eight.
    Function QrImage(code As String) As Byte()
        Using picture As New Bitmap(240, 240), g = Graphics.FromImage(picture), font As New Font(FontFamily.GenericMonospace, 16), stream As New MemoryStream()
            g.Clear(Color.White)
            For line = 0 To (code.Length - 1) \ 8
                g.DrawString(Mid(code, line * 8 + 1, 8), font, Brushes.Black, 20, 40 + line * 40)
            Next
            picture.Save(stream, ImageFormat.Png)
            Return stream.ToArray()
        End Using
    End Function

    ' Speaks the text with espeak-ng's Mandarin voice into a .wav file and returns its bytes.
    Function Speak(text As String) As Byte()
        Dim textFile = Path.GetTempFileName(), wavFile = textFile & ".wav"
        File.WriteAllText(textFile, text)
        Using espeak = Process.Start(New ProcessStartInfo("espeak-ng", "-v cmn -f """ & textFile & """ -w """ & wavFile & """") With {.UseShellExecute = False})
            espeak.WaitForExit()
        End Using
        Dim wav = File.ReadAllBytes(wavFile)
        File.Delete(textFile)
        File.Delete(wavFile)
        Return wav
    End Function
End Module
