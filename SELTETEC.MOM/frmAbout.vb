Public Class frmAbout

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Dim strStammdaten As String

            lblFirma.Text = "Copyright 2005-06 " & Environment.NewLine & Application.CompanyName
            lblTitel.Text = "MOM"
            lblVersion.Text = "Version " & Application.ProductVersion
            ' The custom format pads with leading zeros to at least six digits, so 1234 shows as
            ' 001234; longer numbers keep all their digits.
            lblVersionIntern.Text = getVersionsnummer.ToString("000000")

            'I18N
            Me.Text = g_I18N.getItem("Über MOM", "", "", "")

            strStammdaten = "MySQL Online Monitoring"
            ' The trial line is added on its own line only when g_blnShareware is set.
            If g_blnShareware Then
                strStammdaten = strStammdaten & Environment.NewLine & "FREE TRIAL VERSION"
            End If

            tbStammdaten.Text = strStammdaten

        Catch excExc As Exception
            myErrorHandler(excExc)
        End Try
    End Sub

    Private Sub frmAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Try
            ' Clicking the form's background closes it, like OK.
            Me.Close()
        Catch excExc As Exception
            myErrorHandler(excExc)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try

            Me.Close()

        Catch excExc As Exception
            myErrorHandler(excExc)
        End Try
    End Sub

    Private Sub lblSELTETEC_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblSELTETEC.LinkClicked
        Try

            ' Launch errors are caught without calling myErrorHandler, so no error is reported.
            System.Diagnostics.Process.Start("www.vendor.example")

        Catch excExc As Exception
        End Try
    End Sub

End Class
