Imports System.Windows

Public Class Form1

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        'Timer resets the copied notifyer
        lblCoppiedNotifyer.Text = ""
        ' Stopping here makes each start fire a single tick, so the label is cleared once rather
        ' than every interval.
        Timer1.Stop()
    End Sub
    Private Sub btnTNTReference_Click(sender As Object, e As EventArgs) Handles btnTNTReference.Click
        'TNT Customer Referance button function.
        Dim CustomerRefNumber As String

        'Inserts the CustomerRefNumber variable and encodes it to catch any weird spaces in the number.
        CustomerRefNumber = txtRMA.Text
        ' EscapeDataString percent-encodes spaces and characters such as & or #, so the input
        ' stays inside the cons value; "AB 12" becomes "AB%2012". Empty input leaves cons empty.
        Dim EncodedRefNumber As String = Uri.EscapeDataString(CustomerRefNumber)

        'Inserts final url
        txtFinalUrl.Text = $"https://www.tnt.com/express/en_au/site/shipping-tools/tracking.html?searchType=ref&cons={EncodedRefNumber}"

        'Notifys the user once the url has been copied.
        My.Computer.Clipboard.SetText(txtFinalUrl.Text)
        ' Set only after SetText returns, so a clipboard exception never shows "Copied!".
        lblCoppiedNotifyer.Text = "Copied!"

        'Initializes the timer and starts it.
        Timer1.Interval = 5000
        ' 5000 ms keeps "Copied!" visible for five seconds.
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Differs from the reference button only in searchType=con instead of ref.
    ''' </summary>
    Private Sub btnTNTShipping_Click(sender As Object, e As EventArgs) Handles btnTNTShipping.Click
        'TNT Shipping Number button function

        Dim CustomerRefNumber As String
        CustomerRefNumber = txtRMA.Text
        Dim EncodedRefNumber As String = Uri.EscapeDataString(CustomerRefNumber)

        'Inserts final url
        txtFinalUrl.Text = $"https://www.tnt.com/express/en_au/site/shipping-tools/tracking.html?searchType=con&cons={EncodedRefNumber}"

        'Notifys the user once the url has been copied.
        My.Computer.Clipboard.SetText(txtFinalUrl.Text)
        lblCoppiedNotifyer.Text = "Copied!"

        'Initializes the timer and starts it.
        Timer1.Interval = 5000
        Timer1.Start()
    End Sub

    Private Sub btnFedexShipping_Click(sender As Object, e As EventArgs) Handles btnFedexShipping.Click
        'FedEx Shipping Number button function

        Dim CustomerRefNumber As String
        CustomerRefNumber = txtRMA.Text
        Dim EncodedRefNumber As String = Uri.EscapeDataString(CustomerRefNumber)

        'Inserts final url
        txtFinalUrl.Text = $"https://www.fedex.com/apps/fedextrack/?tracknumbers={EncodedRefNumber}"

        'Notifys the user once the url has been copied.
        My.Computer.Clipboard.SetText(txtFinalUrl.Text)
        lblCoppiedNotifyer.Text = "Copied!"

        'Initializes the timer and starts it.
        Timer1.Interval = 5000
        Timer1.Start()
    End Sub

    Private Sub btnDHLShipping_Click(sender As Object, e As EventArgs) Handles btnDHLShipping.Click
        'DHL Shipping Number button function

        Dim CustomerRefNumber As String
        CustomerRefNumber = txtRMA.Text
        Dim EncodedRefNumber As String = Uri.EscapeDataString(CustomerRefNumber)

        'Inserts final url
        txtFinalUrl.Text = $"https://www.dhl.com/au-en/home/tracking/tracking-express.html?submit=1&tracking-id={EncodedRefNumber}"

        'Notifys the user once the url has been copied.
        My.Computer.Clipboard.SetText(txtFinalUrl.Text)
        lblCoppiedNotifyer.Text = "Copied!"

        'Initializes the timer and starts it.
        Timer1.Interval = 5000
        Timer1.Start()

    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        'Launches form 3.
        Dim FORM3 As New Form3
        ' Show is modeless and builds a new About form on every click.
        FORM3.Show()
    End Sub

    Private Async Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Clears the designer placeholder text so the label starts blank.
        lblCoppiedNotifyer.Text = ""

        ' Runs to completion before the update check starts.
        Updater.CleanupOldBinary()
        ' Awaiting keeps the form responsive while the check runs.
        Await Updater.CheckForUpdatesAsync(True)
    End Sub

End Class
