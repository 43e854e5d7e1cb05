''' <summary>
''' Base for a panel whose input controls sit inside nested containers with names starting with grp.
''' fillDetails, saveDetails and enableControls each walk the same tree down to three grp levels.
''' Each hands every other control it reaches to the overridable fillControl, saveControl or
''' enableControl, which derived classes fill in. saveDetails also passes the Tag numbers of the
''' first and second grp levels, so that each control is saved under its area and group.
''' </summary>
Public Class conAnamnese

   Public Sub New()
      MyBase.New()
      InitializeComponent()
   End Sub
   'prüft und speichert ein Control
   Protected Overridable Sub saveControl(ByVal con As Control, ByVal intAEDLRef As Integer, ByVal intGruppe As Integer)
   End Sub
   'prüft und stellt ein Control dar
   Protected Overridable Sub fillControl(ByRef con As Control)
   End Sub
   Protected Overridable Sub enableControl(ByRef con As Control, ByVal blnEnabled As Boolean)
      Try
         ' The control type is chosen by name prefix, so a control named tb... must be a TextBox,
         ' chk... a CheckBox and rb... a RadioButton. A mismatch fails the cast and is reported to
         ' g_ErrorHandler, and other names are left unchanged.
         If con.Name.StartsWith("tb") Then
            ' Text boxes are made read-only rather than disabled.
            CType(con, TextBox).ReadOnly = Not (blnEnabled)
         ElseIf con.Name.StartsWith("chk") Then
            CType(con, CheckBox).Enabled = blnEnabled
         ElseIf con.Name.StartsWith("rb") Then
            CType(con, RadioButton).Enabled = blnEnabled
         End If

      Catch ex As Exception
         g_ErrorHandler.ErrorHandler(ex)
      End Try
   End Sub

#Region "#### mächtige Methoden für Datenverkehr ###"
#Region "Mutter:klgebiet"
   Protected Sub fillDetails()
      Try
         Cursor.Current = Cursors.WaitCursor
         Dim grp As Control
         Dim grpn As Control
         Dim grp3n As Control
         Dim ctrln As Control
         Dim sname As String
         ' Only top-level controls named grp... are searched; a grp found at a fourth level is not
         ' entered and shows a message box instead.
         For Each grp In Me.Controls
            'Böse*** aber für diese Sache sehr flexibel
            sname = grp.Name
            If sname.StartsWith("grp") Then
               For Each grpn In grp.Controls
                  sname = grpn.Name
                  If sname.StartsWith("grp") Then
                     For Each grp3n In grpn.Controls
                        sname = grp3n.Name
                        If sname.StartsWith("grp") Then
                           For Each ctrln In grp3n.Controls
                              sname = ctrln.Name
                              If sname.StartsWith("grp") Then
                                 MsgBox("???")
                              Else
                                 fillControl(ctrln)
                              End If
                           Next
                        Else
                           fillControl(grp3n)

                        End If
                     Next
                  Else
                     fillControl(grpn)

                  End If
               Next
            End If
         Next
         Cursor.Current = Cursors.Default
      Catch exc As Exception
         g_ErrorHandler.ErrorHandler(exc)
      End Try
   End Sub
   Protected Sub saveDetails()

      Try
         Cursor.Current = Cursors.WaitCursor
         Dim grp As Control
         Dim grpn As Control
         Dim grp3n As Control
         Dim ctrln As Control
         Dim AEDLREF As Integer
         Dim GRUPPE As Integer
         Dim sname As String
         For Each grp In Me.Controls
            'Böse*** aber für diese Sache sehr flexibel
            sname = grp.Name
            If sname.StartsWith("grp") Then
               ' The first-level Tag is read as the area number; a Tag left as Nothing gives 0,
               ' and one that does not convert ends the whole save through the error handler.
               AEDLREF = CInt(grp.Tag)
               For Each grpn In grp.Controls
                  sname = grpn.Name
                  If sname.StartsWith("grp") Then
                     GRUPPE = CInt(grpn.Tag)
                     For Each grp3n In grpn.Controls
                        sname = grp3n.Name
                        If sname.StartsWith("grp") Then
                           For Each ctrln In grp3n.Controls
                              sname = ctrln.Name
                              If sname.StartsWith("grp") Then
                                 MsgBox("???")
                              Else
                                 ' At the third grp level, the area and group of the two enclosing
                                 ' levels still apply.
                                 saveControl(ctrln, AEDLREF, GRUPPE)
                              End If
                           Next
                        Else
                           ' For example, grpA with Tag 5 holding grpB with Tag 2 holding tbName
                           ' leads to saveControl(tbName, 5, 2).
                           saveControl(grp3n, AEDLREF, GRUPPE)
                        End If
                     Next
                  Else
                     ' Controls sitting directly in a first-level group have no group, so -1 is
                     ' passed in its place.
                     saveControl(grpn, AEDLREF, -1)
                  End If
               Next
            End If
         Next

         Cursor.Current = Cursors.Default
      Catch exc As Exception
         g_ErrorHandler.ErrorHandler(exc)
      End Try
   End Sub

   ''' <summary>
   ''' Walks the same tree as fillDetails and saveDetails, so enableControl sees exactly the
   ''' controls that are filled and saved.
   ''' </summary>
   Protected Sub enableControls(ByVal blnEnabled As Boolean)
      Try
         Cursor.Current = Cursors.WaitCursor
         Dim grp As Control
         Dim grpn As Control
         Dim grp3n As Control
         Dim ctrln As Control
         Dim sname As String
         For Each grp In Me.Controls
            'BÖSE*** aber für diese Sache sehr flexibel
            sname = grp.Name
            If sname.StartsWith("grp") Then
               For Each grpn In grp.Controls
                  sname = grpn.Name
                  If sname.StartsWith("grp") Then
                     For Each grp3n In grpn.Controls
                        sname = grp3n.Name
                        If sname.StartsWith("grp") Then
                           For Each ctrln In grp3n.Controls
                              sname = ctrln.Name
                              If sname.StartsWith("grp") Then
                                 MsgBox("???")
                              Else
                                 Me.enableControl(ctrln, blnEnabled)
                              End If
                           Next
                        Else
                           Me.enableControl(grp3n, blnEnabled)
                        End If
                     Next
                  Else
                     Me.enableControl(grpn, blnEnabled)
                  End If
               Next
            End If
         Next
         Cursor.Current = Cursors.Default
      Catch exc As Exception
         g_ErrorHandler.ErrorHandler(exc)
      End Try
   End Sub
#End Region

#End Region

End Class
