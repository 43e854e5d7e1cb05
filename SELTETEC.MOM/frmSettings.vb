' Settings dialog that shows every entry of g_alSpalten with a checkbox for its visibility, plus
' the query interval and legend options. Fill loads the current values from g_Config and then
' translates the captions, and Load itself does not call Fill. btnOK_Click writes everything back
' to g_Config and then calls g_fMain.resetAll. Load and Closing register and unregister the form
' with g_Commons.
Option Explicit On 
Option Strict On

Imports System.ComponentModel

Public Class frmSettings

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Replaces the designer captions with translated text, and it runs at the end of each Fill.
    ''' </summary>
    Private Sub setLanguage()
        Try
            With Me
                .Text = g_I18N.getItem("Einstellungen", "", "", "")
            End With
            With Me.lblAbfrageintervall
                .Text = g_I18N.getItem("Abfrageintervall (s)", "", "", "")
            End With
            With Me.chkLegende
                .Text = g_I18N.getItem("Legende", "", "", "")
            End With
            With Me.btnCancel
                .Text = g_I18N.getItem("Abbrechen", "", "", "")
            End With
        Catch ex As Exception
            myErrorHandler(ex)
        End Try
    End Sub

    Sub Fill()
        Try
            clbSpalten.Items.Clear()
            ' The list shows each column's heading but still holds the clsDBSpalte objects, which
            ' btnOK_Click casts back from CheckedItems.
            clbSpalten.DisplayMember = "Überschrift"
            Dim d As clsDBSpalte
            For Each d In g_alSpalten
                clbSpalten.Items.Add(d, d.Visible)
            Next
            chkLegende.Checked = g_Config.GetOption("Settings/LegendeZeigen", True)
            ' Falls back to 2 when the option has not been saved yet, and the label gives the unit
            ' as seconds.
            nudAbfrageintervall.Value = g_Config.GetOption("Settings/Timerinterval", 2)
            setLanguage()

        Catch ex As Exception
            myErrorHandler(ex)
        End Try
    End Sub

    Private Sub frmSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            g_Commons.openForm(Me, False)
        Catch ex As Exception
            myErrorHandler(ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            myErrorHandler(ex)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' All columns are first hidden so that unchecked entries end up False, and the second
            ' loop then turns only the checked ones back on.
            For Each d As clsDBSpalte In g_alSpalten
                d.Visible = False
            Next
            For Each d As clsDBSpalte In clbSpalten.CheckedItems
                d.Visible = True
            Next
            g_Config.SetOption("Settings/Timerinterval", nudAbfrageintervall.Value)
            g_Config.SetOption("Settings/LegendeZeigen", chkLegende.Checked)
            ' Runs only after all options have been written, so the main form rebuilds from the
            ' new settings.
            g_fMain.resetAll()
            Close()
        Catch ex As Exception
            myErrorHandler(ex)
        End Try
    End Sub

    Private Sub frmSettings_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            g_Commons.closeForm(Me, False)
        Catch ex As Exception
            myErrorHandler(ex)
        End Try
    End Sub
End Class
