Partial Class conAnamnese
   Inherits System.Windows.Forms.UserControl

#Region " Vom Komponentendesigner generierter Code "

   'Wird vom Windows Form-Designer benötigt.
   Private components As System.ComponentModel.IContainer

   Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
         If Not (components Is Nothing) Then
            components.Dispose()
         End If
      End If
      MyBase.Dispose(disposing)
   End Sub

   'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich
   'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
   'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
      Me.Name = "conAnamnese"
      Me.Size = New System.Drawing.Size(240, 208)

   End Sub
#End Region

End Class
