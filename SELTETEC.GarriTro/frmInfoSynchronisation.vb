''' <summary>
''' Progress form for a synchronisation run that shows a progress bar and a list of messages, each
''' also appended to the log file named by LogFileName.
''' </summary>
Public Class frmInfoSynchronisation

   Public Sub New()
      MyBase.New()

      'This call is required by the Windows.Forms Form Designer.
      InitializeComponent()
   End Sub

   Private sw As System.IO.StreamWriter
   Private m_strLogFileName As String

   Public Sub SetProgress(ByVal dblPercent As Double)
      ' Takes a fraction from 0 to 1; for example, 0.25 with a Maximum of 200 sets the bar to 50.
      progBar.Value = CInt(dblPercent * progBar.Maximum)
   End Sub

   Public Sub CheckFilesize()
      If System.IO.File.Exists(LogFileName) Then
         Dim fi As New System.IO.FileInfo(LogFileName)
         If fi.Length > 100000 Then
            ' A log over 100000 bytes is deleted, so the next message starts a new file.
            System.IO.File.Delete(LogFileName)

         End If
      End If
   End Sub
   
   Public Property LogFileName() As String
      Get
         Return m_strLogFileName
      End Get
      Set(ByVal Value As String)
         m_strLogFileName = Value
      End Set
   End Property

   Public Sub ClearBox()
      lbox.Items.Clear()
   End Sub

   Public Sub AddInfostring(ByVal s As String)
      Dim sw As New System.IO.StreamWriter(Me.LogFileName, True)
      sw.WriteLine(s)
      sw.Close()
      lbox.Items.Add(s)
      ' Selecting the last entry scrolls the newest message into view.
      lbox.SelectedIndex = lbox.Items.Count - 1
   End Sub

End Class
