' Edits the MySQL connection options held in a clsConfig. Fill must run first: it keeps the config
' and crypt objects and loads each DB/ option into the controls. OK writes them back and stores
' them, while Cancel closes without saving.
Imports SELTETEC
Imports SELTETEC.GarriTro

Public Class frmEditConnection

    Private m_Config As clsConfig
    Private m_Crypt As clsCrypt

    Public Sub Fill(ByVal conf As clsConfig, ByVal crypt As clsCrypt, ByVal blnAlleWerte As Boolean, ByVal intSprache As Integer)

        m_Config = conf
        m_Crypt = crypt

        ' Flags are stored as integers, so any nonzero value checks the box, and a missing key
        ' reads as 0 (unchecked).
        chkUnicode.Checked = (Not m_Config.GetOption("DB/Unicode", 0) = 0)
        chkCompress.Checked = (Not m_Config.GetOption("DB/Compress", 0) = 0)
        nudConnectionTimeout.Value = m_Config.GetOption("DB/Timeout", 15)

        tbBenutzer.Text = m_Config.GetOption("DB/User", "root")
        ' The password is kept encrypted. When no password is stored, the default is an encrypted
        ' empty string, so the Decrypt call always gets encrypted input.
        tbPasswort.Text = m_Crypt.Decrypt(m_Config.GetOption("DB/Passwort", m_Crypt.Encrypt("", True)), True)
        tbServer.Text = m_Config.GetOption("DB/Server", "localhost")
        tbDatenbank.Text = m_Config.GetOption("DB/Database", "mysql")
        nudPort.Value = m_Config.GetOption("DB/Port", 3306)

        ' When blnAlleWerte is False, only Unicode, Compress and Timeout stay editable.
        tbBenutzer.Enabled = blnAlleWerte
        tbPasswort.Enabled = blnAlleWerte
        tbServer.Enabled = blnAlleWerte
        tbDatenbank.Enabled = blnAlleWerte
        nudPort.Enabled = blnAlleWerte

        ' Only 2 replaces texts; 1 or any other value keeps the designer captions.
        Select Case intSprache
            Case 1
                'deutsch
            Case 2
                'english
                Me.Text = "Edit Connection to MySQL Server"
                Me.lblBenutzer.Text = "User"
                Me.lblConnectionTimeout.Text = "Connection Timeout (s)"
                Me.lblDatenbank.Text = "Database"
                Me.lblPasswort.Text = "Password"
                Me.lblPort.Text = "Port"
                Me.lblServer.Text = "Host"
        End Select

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Saved as 1/0 to match how Fill reads them.
        m_Config.SetOption("DB/Unicode", IIf(chkUnicode.Checked, 1, 0))
        m_Config.SetOption("DB/Compress", IIf(chkCompress.Checked, 1, 0))
        m_Config.SetOption("DB/Timeout", nudConnectionTimeout.Value)
        m_Config.SetOption("DB/Port", nudPort.Value)

        m_Config.SetOption("DB/User", tbBenutzer.Text)
        m_Config.SetOption("DB/Server", tbServer.Text)
        m_Config.SetOption("DB/Database", tbDatenbank.Text)
        ' Encrypted with the same True flag that Fill uses to decrypt.
        m_Config.SetOption("DB/Passwort", m_Crypt.Encrypt(tbPasswort.Text, True))

        m_Config.Store()

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()

    End Sub

End Class
