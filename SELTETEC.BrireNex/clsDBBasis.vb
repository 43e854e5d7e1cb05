Imports System.Windows.Forms
Imports CoreLab.MySql
Imports System.Data

''' <summary>
''' Base for data access classes. It wraps driver calls so that errors from a server restart are
''' retried within a time window, and all other errors go to m_Errorhandler.
''' </summary>
Public MustInherit Class clsDBBasis
    Protected m_Errorhandler As SELTETEC.GarriTro.clsErrorHandler
    Private m_datStartExecute As System.DateTime
    ''' <summary>
    ''' Seconds that restart-related errors are retried before they are reported.
    ''' </summary>
    Private Const SQLERROR_TIMEOUT As Integer = 10

    Public Sub New()

    End Sub

    Protected Sub resetStartExecute()
        m_datStartExecute = Now
    End Sub

    Protected Sub BasisOpenConnection(ByVal con As CoreLab.MySql.MySqlConnection, ByVal strSQL As String)
        Dim blnExecuted As Boolean      ' zeigt an, ob Execute gelungen ist

        blnExecuted = True

        ' reset the start Execute Time
        resetStartExecute()

        ' The start time is reset before the loop, so the timeout counts from the first
        ' attempt, not from each retry. The loop ends only when the call succeeds: the flag is
        ' True after success, and each caught error sets it False and repeats the call. The
        ' loop ends on a failure only if the error handler throws.
        Do
            Try
                con.Open()
                blnExecuted = True
            Catch ex As Exception
                basisErrorHandler(ex, strSQL, con)
                blnExecuted = False
            End Try
        Loop Until blnExecuted
    End Sub

    Protected Function BasisExecuteNonQuery(ByVal cmd As MySqlCommand) As Integer
        Dim blnExecuted As Boolean
        Dim intResult As Integer

        blnExecuted = True

        ' reset the start Execute Time
        resetStartExecute()

        ' Same retry rule as BasisOpenConnection.
        Do
            Try
                intResult = cmd.ExecuteNonQuery
                blnExecuted = True
            Catch ex As Exception
                basisErrorHandler(ex, cmd.CommandText)
                blnExecuted = False
            End Try
        Loop Until blnExecuted

        Return intResult
    End Function

    Protected Function BasisExecuteScalar(ByVal cmd As MySqlCommand) As Object
        Dim blnExecuted As Boolean
        Dim objResult As Object

        blnExecuted = True

        ' reset the start Execute Time
        resetStartExecute()

        Do
            Try
                objResult = cmd.ExecuteScalar
                blnExecuted = True
            Catch ex As Exception
                basisErrorHandler(ex, cmd.CommandText)
                blnExecuted = False
            End Try
        Loop Until blnExecuted

        Return objResult
    End Function

    Protected Function BasisExecuteReader(ByVal cmd As MySqlCommand) As MySqlDataReader
        Dim blnExecuted As Boolean
        Dim mdrResult As MySqlDataReader

        blnExecuted = True

        ' reset the start Execute Time
        resetStartExecute()

        Do
            Try
                mdrResult = cmd.ExecuteReader
                blnExecuted = True
            Catch ex As Exception
                basisErrorHandler(ex, cmd.CommandText)
                blnExecuted = False
            End Try
        Loop Until blnExecuted

        Return mdrResult
    End Function

    Protected Sub BasisAdapterFill(ByVal adp As MySqlDataAdapter, ByVal dt As DataTable)
        Dim blnExecuted As Boolean

        blnExecuted = True

        ' reset the start Execute Time
        resetStartExecute()

        Do
            Try
                adp.Fill(dt)
                blnExecuted = True
            Catch ex As Exception
                basisErrorHandler(ex, adp.SelectCommand.CommandText)
                blnExecuted = False
            End Try
        Loop Until blnExecuted
    End Sub

    ' @e: MySqlException
    ' @return: Innere Ausnahmebedingung, Nummer, Meldung, Quelle
    Public Function ComposeSqlErrorMessage(ByVal e As MySqlException) As String
        ' Example result: "MySQL Server Error", an optional inner exception, then "Error:
        ' 1053", "Message: …" and "Source: …", each separated by CrLf.
        Dim sb As New System.Text.StringBuilder
        Dim ex As Exception = e.InnerException

        sb.Append("MySQL Server Error" + ControlChars.CrLf)
        If Not ex Is Nothing Then
            sb.Append("Inner Exception: " + ex.ToString())
        End If
        sb.Append(ControlChars.CrLf + "Error: " + CStr(e.Code))
        sb.Append(ControlChars.CrLf + "Message: " + e.Message)
        sb.Append(ControlChars.CrLf + "Source: " + e.Source)
        sb.Append(ControlChars.CrLf)
        Return sb.ToString()
    End Function

    Private Sub basisErrorHandler(ByVal ex As Exception)
        basisErrorHandler(ex, "")
    End Sub

    Private Sub basisErrorHandler(ByVal ex As Exception, ByVal con As MySqlConnection)
        ' The connection argument is ignored; the exception is passed on with an empty SQL
        ' text.
        basisErrorHandler(ex, "")
    End Sub

    Private Sub basisErrorHandler(ByVal ex As Exception, ByVal sSQL As String)
        basisErrorHandler(ex, sSQL, Nothing)
    End Sub

    Private Sub basisErrorHandler(ByVal ex As Exception, ByVal sSQL As String, ByVal con As MySqlConnection)
        ' enhance the error message with the MySQL specific documentation 
        ' -> if it exists.
        Dim sErrMsg As String
        Dim mex As MySqlException
        Dim tsElapsedTime As System.TimeSpan
        Dim datNowTime As System.DateTime
        Dim blnRetry As Boolean

        blnRetry = False
        sErrMsg = ""

        ' This compares the exact type name, so only MySqlException itself is enriched and
        ' considered for retry, not types derived from it.
        If ex.GetType.FullName.Equals("CoreLab.MySql.MySqlException") Then
            mex = CType(ex, MySqlException)

            ' 1053 and 2013 are treated as a passing server restart; any other code is
            ' reported at once.
            Select Case mex.Code
                Case 1053
                    ' Server shutting down
                    blnRetry = True
                Case 2013
                    ' Clear connection pools
                    MySqlConnection.ClearAllPools()
                    blnRetry = True
            End Select

            sErrMsg = ComposeSqlErrorMessage(CType(ex, MySqlException)) & System.Environment.NewLine
        End If

        ' For retryable errors the handler waits one second and returns without reporting,
        ' which makes the caller's loop repeat. Only once the seconds since resetStartExecute
        ' exceed SQLERROR_TIMEOUT is the error passed on.
        If blnRetry Then
            ' warte bis der Server wieder läuft
            System.Threading.Thread.Sleep(1000)
            datNowTime = Now
            tsElapsedTime = datNowTime.Subtract(m_datStartExecute)
            If tsElapsedTime.TotalSeconds > SQLERROR_TIMEOUT Then
                ' after the timeout occurres write an error
                sErrMsg &= "Timeout nach " & CStr(SQLERROR_TIMEOUT) & "s"
                m_Errorhandler.ErrorHandler(ex, sErrMsg, sSQL)
            End If
        Else
            m_Errorhandler.ErrorHandler(ex, sErrMsg, sSQL)
        End If
    End Sub
End Class
