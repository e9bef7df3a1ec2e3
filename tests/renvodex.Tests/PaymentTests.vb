Imports renvodex.My.Resources

''' <summary>
''' Drives the payment screen from typed amount and pay code through the server's order states. It
''' checks which picture, label text and timers the form shows at each step.
''' </summary>
<Collection("Form1")>
Public Class PaymentTests
    ''' <summary>
    ''' Compares only the top-left pixel with the resource bitmap, which is enough as long as the
    ''' deal, success and wrong pictures differ in that corner.
    ''' </summary>
    Private Shared Function Shows(form As Form1, picture As Bitmap) As Boolean
        Return CType(form.PictureBox1.Image, Bitmap).GetPixel(0, 0) = picture.GetPixel(0, 0)
    End Function

    <Fact>
    Sub BadAmountOrEmptyPayCodeReturnsFocusAndPostsNothing()
        Using form = Login(Open())
            ' Entering the amount box empties it, and leaving it empty puts back "0.00".
            Raise(form.money, "OnEnter")
            Assert.Equal("", form.money.Text)
            Raise(form.money, "OnLeave")
            Assert.Equal("0.00", form.money.Text)
            form.money.Text = "5"
            PressEnter(form.money)
            Assert.Same(form.paycode, form.ActiveControl)
            ' "abc" is no amount, so focus returns to the amount box before any request is sent.
            Charge(form, "abc", "134567890123456789")
            Assert.Same(form.money, form.ActiveControl)
            form.paycode.Focus()
            ' A zero amount is refused the same way, whether it comes from Enter or from Button1.
            form.money.Text = "0"
            form.Button1.PerformClick()
            Assert.Same(form.money, form.ActiveControl)
            form.money.Text = "12.34"
            form.paycode.Text = ""
            form.Button1.PerformClick()
            Assert.Same(form.paycode, form.ActiveControl)
            ' Label7 and Timer5 stay untouched, which shows that no order reached the server.
            Assert.False(form.Label7.Visible OrElse form.Timer5.Enabled)
        End Using
    End Sub

    <Fact>
    Sub PaidOrderShowsSuccessAndClearsTheForm()
        Using form = Login(Open())
            Dim balloon As Boolean
            AddHandler form.NotifyIcon1.BalloonTipShown, Sub() balloon = True
            ' 12.34 is sent in fen: the server echoes "1234" when the order is settled, since
            ' 12.34 × 100 = 1234.
            Charge(form, "12.34", "134567890123456789")
            Assert.Equal("处理订单中", form.Label7.Text)
            Assert.True(Shows(form, deal) AndAlso form.Timer5.Enabled)
            ' While the order stays TRADE_PAYING, the form reports the payer as still paying.
            Assert.True(Pump(Function() form.Label7.Text.StartsWith("用户正在支付中")))
            Assert.Contains("""money"":""1234""", Phone("/phone/settle/" & out_trade_no & "/TRADE_SUCCESS"))
            Assert.True(Pump(Function() form.Label7.Text.StartsWith("收款成功(")))
            Assert.True(Shows(form, success) AndAlso balloon)
            ' On success Timer5 stops and the pay-code box hides. It comes back empty a little
            ' later, as the following Pump shows.
            Assert.False(form.Timer5.Enabled OrElse form.paycode.Visible)
            Assert.True(Pump(Function() form.paycode.Visible))
            Assert.False(form.Label7.Visible)
            Assert.Equal("", form.paycode.Text)
            Assert.Contains(form.money.Text, {"0.00", ""})
        End Using
    End Sub

    <Fact>
    Sub RefusedOrderShowsTheServersReason()
        Using form = Login(Open())
            ' "12ab" fails the server's digits-only check, so Label7 shows the server's own reason
            ' followed by "(".
            Charge(form, "12.34", "12ab")
            Assert.StartsWith("付款码无效，请重新扫码(", form.Label7.Text)
            Assert.True(Shows(form, wrong) AndAlso form.Timer7.Enabled)
            Assert.False(form.Timer5.Enabled)
        End Using
    End Sub

    <Fact>
    Sub ClosedTradeShowsItsFailure()
        Using form = Login(Open())
            Dim balloon As Boolean
            AddHandler form.NotifyIcon1.BalloonTipShown, Sub() balloon = True
            Charge(form, "8", "134567890123456789")
            ' Settling as TRADE_CLOSED ends the order with a failure rather than the success
            ' picture.
            Phone("/phone/settle/" & out_trade_no & "/TRADE_CLOSED")
            Assert.True(Pump(Function() form.Label7.Text.StartsWith("交易被关闭(")))
            Assert.True(Shows(form, wrong) AndAlso balloon)
        End Using
    End Sub

    <Fact>
    Sub ClockShowsTheTime()
        Using form = Open()
            Assert.True(Pump(Function() form.Now.Text.Length > 5))
            ' Substring(5) skips the five characters of "当前时间:" before the date and time.
            Dim shown = Date.ParseExact(form.Now.Text.Substring(5), "yyyy-MM-dd HH:mm:ss", Nothing)
            ' The shown time may lag the real time by up to three seconds, but never run ahead of
            ' it.
            Assert.InRange((Date.Now - shown).TotalSeconds, 0, 3)
            Assert.StartsWith("当前时间:", form.Now.Text)
        End Using
    End Sub
End Class
