''' <summary>
''' Checks each carrier button on Form1 and the copied note that follows it. Each button must build
''' its carrier's tracking URL from the text in txtRMA, with that text percent-escaped, put the URL
''' in txtFinalUrl and on the clipboard, and show "Copied!". With an empty box, the URL must end
''' with an empty value, and Timer1 must later clear the note and stop.
''' </summary>
Public Class Form1Tests

    ''' <summary>
    ''' The RMA holds a space and an ampersand so that escaping is visible in every URL. The URL is
    ''' also compared with the clipboard, so the copy is checked along with the text box.
    ''' </summary>
    Private Shared Function Click(form As Form1, button As Button) As String
        form.txtRMA.Text = "AB 12&3"
        button.PerformClick()
        Assert.Equal("Copied!", form.lblCoppiedNotifyer.Text)
        Assert.Equal(form.txtFinalUrl.Text, Clipboard.GetText())
        Return form.txtFinalUrl.Text
    End Function

    <Fact>
    Public Sub EachButtonCopiesItsCarriersUrl()
        Using form As New Form1()
            form.Show()
            ' The escaped "AB 12&3" becomes "AB%2012%263": the space gives %20 and the & gives
            ' %26, so it cannot break the cons query value apart.
            Assert.Equal("https://www.tnt.com/express/en_au/site/shipping-tools/tracking.html?searchType=ref&cons=AB%2012%263", Click(form, form.btnTNTReference))
            Assert.Equal("https://www.tnt.com/express/en_au/site/shipping-tools/tracking.html?searchType=con&cons=AB%2012%263", Click(form, form.btnTNTShipping))
            Assert.Equal("https://www.fedex.com/apps/fedextrack/?tracknumbers=AB%2012%263", Click(form, form.btnFedexShipping))
            Assert.Equal("https://www.dhl.com/au-en/home/tracking/tracking-express.html?submit=1&tracking-id=AB%2012%263", Click(form, form.btnDHLShipping))
        End Using
    End Sub

    <Fact>
    Public Sub EmptyBoxGivesEmptyValueAndNoteClearsAfterTimer()
        Using form As New Form1()
            form.Show()
            Assert.Equal("", form.lblCoppiedNotifyer.Text)
            form.btnFedexShipping.PerformClick()
            Assert.Equal("https://www.fedex.com/apps/fedextrack/?tracknumbers=", form.txtFinalUrl.Text)
            Assert.Equal("Copied!", form.lblCoppiedNotifyer.Text)
            ' DoEvents lets the form's timer ticks run on this thread. The eight-second limit
            ' makes a note that never clears fail the asserts below rather than hang the test.
            Dim until As Date = Date.Now.AddSeconds(8)
            Do While form.lblCoppiedNotifyer.Text <> "" AndAlso Date.Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            Assert.Equal("", form.lblCoppiedNotifyer.Text)
            Assert.False(form.Timer1.Enabled)
        End Using
    End Sub

End Class
