' Keeps one inventory row per computer name and program version up to date. InventarAktualisieren
' first asks getInventarID for an existing row. A result of 0 leads to an INSERT of the name, the
' version and the current time; any other ID leads to an UPDATE of the refresh time only. The
' command runs directly on the connection from clsDB, and MySQL errors are reported with clsDB's
' composed message.
Imports CoreLab.MySql

Public Class clsInventar
    Private m_strComputername As String
    Private m_strVersion As String
    Private m_Errorhandler As SELTETEC.GarriTro.clsErrorHandler
    Private m_DB As clsDB

    Public Sub InventarAktualisieren()
        Dim cmdSave As MySqlCommand
        Dim paramSave As MySqlParameter
        Dim intInventarID As Integer

        cmdSave = New MySqlCommand
        Try
            intInventarID = getInventarID()
            cmdSave.Connection = m_DB.getDBConnection()
            ' 0 means there is no row for this name and version, and it also covers a failed
            ' lookup, since getInventarID returns 0 on error; both cases insert a new row.
            If intInventarID = 0 Then
                ' Neueintrag
                cmdSave.CommandText = "INSERT INTO inventar (fldPCName,fldVersion,fldDatumAktualisierung) VALUES (@1,@2,@3)"

                paramSave = New MySqlParameter("@1", DbType.String)
                paramSave.Value = m_strComputername
                cmdSave.Parameters.Add(paramSave)

                paramSave = New MySqlParameter("@2", DbType.String)
                paramSave.Value = m_strVersion
                cmdSave.Parameters.Add(paramSave)

                paramSave = New MySqlParameter("@3", DbType.DateTime)
                paramSave.Value = Now
                cmdSave.Parameters.Add(paramSave)
            Else
                ' Updaten
                cmdSave.CommandText = "UPDATE inventar SET fldDatumAktualisierung=@1 WHERE fldInventarID=" & CStr(intInventarID)

                paramSave = New MySqlParameter("@1", DbType.DateTime)
                paramSave.Value = Now
                cmdSave.Parameters.Add(paramSave)
            End If

            cmdSave.ExecuteNonQuery()
        Catch exMySql As MySqlException
            ' The error is reported together with the server code, message and source taken from
            ' clsDB.
            m_Errorhandler.ErrorHandler(exMySql, m_DB.ComposeSqlErrorMessage(exMySql))
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

    Private Function getInventarID() As Integer
        Dim arParams As New System.Collections.ArrayList
        Dim objResult As Object
        Dim strSQL As String
        Dim paramExec As MySqlParameter

        Try
            ' The computer name and version together form the key, so a new version on the same
            ' computer gets its own row.
            strSQL = "SELECT fldInventarID FROM inventar WHERE fldPCName=@1 AND fldVersion=@2"
            paramExec = New MySqlParameter("@1", DbType.String)
            paramExec.Value = m_strComputername
            arParams.Add(paramExec)
            paramExec = New MySqlParameter("@2", DbType.String)
            paramExec.Value = m_strVersion
            arParams.Add(paramExec)

            objResult = m_DB.mySQLExecuteScalar(strSQL, arParams)
            ' No matching row returns 0, the value that InventarAktualisieren treats as new.
            If objResult Is Nothing Then
                Return 0
            Else
                Return CInt(objResult)
            End If
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
            Return 0
        End Try
    End Function

    Public Sub New(ByVal strComputername As String, ByVal strVersion As String, ByVal eh As SELTETEC.GarriTro.clsErrorHandler, ByVal db As clsDB)
        m_strComputername = strComputername
        m_strVersion = strVersion
        m_Errorhandler = eh
        m_DB = db
    End Sub
End Class
