'''<summary>
''' Die Klasse  ist ein Crypt-Class, die Methoden UnHexadecimal, 
''' Hexadecimal, UnEscape und Escape kann man Aufrufen Einzeln.
''' Für die Method Encrypt und Decryut muss man einen Key für die
''' Cryptung mitgeben.
''' </summary>
Public Class clsCrypt
    Private strKey As String
    Public blnUseEscape As Boolean
    Public blnUseHexadecimal As Boolean

    Public WriteOnly Property CryptKey() As String
        Set(ByVal Value As String)
            strKey = Value
        End Set
    End Property

    ''' <summary>
    ''' Rückgabe:  normaler-String
    ''' </summary>
    ''' <param name="sHex">hexadezimales-String</param>
    Public Function UnHexadecimal(ByVal sHex As String) As String
        Dim i As Integer
        Dim sRtn As String

        Try
            For i = 0 To sHex.Length() - 1 Step 2
                sRtn &= Chr(Convert.ToInt32(sHex.Substring(i, 2), 16))
            Next
            UnHexadecimal = sRtn
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
            UnHexadecimal = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Rückgabe:  hexadezimales-String
    ''' </summary>
    ''' <param name="sString">normaler-String</param>
    Public Function Hexadecimal(ByVal sString As String) As String
        Dim cArray As Char()
        Dim cAktuel As String
        Dim i As Integer
        Dim sValue As String

        Try
            If sString Is Nothing Then
                Return ""
            End If
            cArray = sString.ToCharArray()
            For i = 0 To cArray.GetUpperBound(0)
                cAktuel = Hex(Asc(cArray(i)))
                If cAktuel.Length = 1 Then
                    sValue = sValue & "0" & cAktuel
                ElseIf cAktuel.Length = 2 Then
                    sValue = sValue & cAktuel
                Else
                    Throw New Exception("Fehler in Hexadecimal")
                End If
            Next i
            Hexadecimal = sValue
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
            Hexadecimal = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Rückgabe: String das nicht kodiert ist
    ''' </summary>
    ''' <param name="s">String in Ascii kodierung</param>
    Public Function UnEscape(ByVal s As String) As String
        Dim sb As New Text.StringBuilder(s.Length)
        Dim sEscaped As String
        Dim i As Integer

        Try
            If s.Length > 0 Then
                'save the chars used for formatting
                sEscaped = s.Replace("+", " ")
                i = 0
                While (i < sEscaped.Length)
                    If sEscaped.Chars(i) = "%" Then
                        Dim sHex As String = Mid(sEscaped, i + 2, 2)
                        If sHex.Length = 2 Then
                            'Try to convert this to a character and 
                            'append to our unescaped string
                            sb.Append(Chr(CInt("&H" & sHex)))
                            'Skip the characters we just converted
                            i += 3
                            Continue While
                        End If
                    End If
                    'We didn't convert anything so we'll just copy the 
                    'character and move on
                    sb.Append(sEscaped.Chars(i))
                    i += 1
                End While
            End If
            UnEscape = sb.ToString
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
            UnEscape = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Rückgabe: kodierter-String in Ascii
    ''' </summary>
    ''' <param name="s">String der kodiert werden soll</param>
    Public Function Escape(ByVal s As String) As String
        ' These unescaped characters should not be changed
        Dim unescapedChars As String = ";*-./0123456789" & _
        "ABCDEFGHIJKLMNOPQRSTUVWXYZ_" & _
        "abcdefghijklmnopqrstuvwxyz"
        Dim sb As New Text.StringBuilder(s.Length)
        Dim sReplaced As String
        Dim i, intAscii As Integer
        Dim sChar As String

        Try
            If s.Length > 0 Then
                'save the chars used for formatting
                sReplaced = s.Replace(" ", "+")
                For i = 0 To sReplaced.Length - 1
                    sChar = sReplaced.Chars(i)
                    ' A "+" that stands for a space stays; a "+" of the text is escaped.
                    If unescapedChars.IndexOf(sChar) > -1 Or s.Chars(i) = " " Then
                        sb.Append(sChar)
                    Else
                        'Convert this character to it's hexidecimal equivalent
                        intAscii = Asc(sChar)
                        'Prepend a zero on any string shorter than two 
                        'characters
                        If intAscii < 16 Then
                            sb.Append("%0" & Hex(intAscii))
                        Else
                            sb.Append("%" & Hex(intAscii))
                        End If
                    End If
                Next
            End If
            Escape = sb.ToString
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
            Escape = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Rückgabe: verschlüsselter-String
    ''' </summary>
    ''' <param name="s">String der Verschlüsselt werden soll</param>
    ''' <param name="blnEncrypt">Schalter zum deaktivieren der Ver-
    ''' schlüsselung</param>
    Public Function Encrypt(ByVal s As String, Optional ByVal blnEncrypt As Boolean = True) As String
        Dim i As Integer
        Dim j As Integer
        Dim Lk As Integer
        Dim Ls As Integer
        Dim strTemp As String

        Try
            If s Is Nothing Then
                Return ""
            End If
            If s = "" Then
                Encrypt = ""
                Exit Function
            End If
            Ls = Len(s)
            Lk = Len(strKey)
            If Lk > 0 And blnEncrypt Then
                For i = 0 To Ls Step Lk
                    For j = 1 To Lk
                        If (i + j) <= Ls Then
                            Mid$(s, i + j, 1) = Chr(Asc(Mid(s, i + j, 1)) Xor _
                            Asc(Mid(strKey, j, 1)))
                            If Mid(s, i + j, 1) = vbNullChar Then
                                Mid(s, i + j, 1) = Mid(strKey, j, 1)
                            End If
                        End If
                    Next j
                Next i
            End If
            strTemp = s
            If blnUseHexadecimal Then
                strTemp = Me.Hexadecimal(strTemp)
            End If
            If blnUseEscape Then
                strTemp = Me.Escape(strTemp)
            End If
            Encrypt = strTemp
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
            Encrypt = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Rückgabe: entschlüsselter-String
    ''' </summary>
    ''' <param name="s">String der Entschlüsselt werden soll</param>
    ''' <param name="blnEncrypt">Schalter zum deaktivieren der Ver-
    ''' schlüsselung</param>
    Public Function Decrypt(ByVal s As String, Optional ByVal blnEncrypt As Boolean = True) As String
        Dim i As Integer
        Dim j As Integer
        Dim Lk As Integer
        Dim Ls As Integer
        Dim strTemp As String

        Try
            strTemp = s
            If blnUseEscape Then
                strTemp = Me.UnEscape(strTemp)
            End If
            If blnUseHexadecimal Then
                strTemp = Me.UnHexadecimal(strTemp)
            End If
            Ls = Len(strTemp)
            Lk = Len(strKey)
            If Lk > 0 And blnEncrypt Then
                For i = 0 To Ls Step Lk
                    For j = 1 To Lk
                        If (i + j) <= Ls Then
                            Mid$(strTemp, i + j, 1) = Chr(Asc(Mid(strTemp, _
                            i + j, 1)) Xor Asc(Mid(strKey, j, 1)))
                            If Mid(strTemp, i + j, 1) = vbNullChar Then
                                Mid(strTemp, i + j, 1) = Mid(strKey, j, 1)
                            End If
                        End If
                    Next j
                Next i
            End If
            Decrypt = strTemp
        Catch ex As Exception
            Call g_Errorhandler.ErrorHandler(ex)
            Decrypt = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Kontruktor, lässt die die Einstellungen der Verschlüs-
    ''' selung, Escape-Funktion und Hexadezimal-Funktion auf Standart-
    ''' einstellungenzurück
    ''' </summary>
    Public Sub New()
        If g_Errorhandler Is Nothing Then
            g_Errorhandler = New clsErrorHandler(1)
        End If

        blnUseEscape = True
        blnUseHexadecimal = False
        strKey = ""
    End Sub
End Class
