''' <summary>
''' A help window draws six custom buttons over an embedded background image and opens online
''' articles, a local help file, a pre-filled mail window, or closes itself. Load must build the
''' shared clsReversibleFrames object and the button list before the buttons, because each button
''' constructor receives both. Mouse clicks and moves on the form go through mp_MouseActions, which
''' erases any earlier hover frame and then passes the event to every entry in mp_oButtons. Each
''' click handler builds its target from g_lPL, the same global used in the product label.
''' </summary>
Public Class fHelp

   '************************************************************************************************
   'Implementation
   '************************************************************************************************
   'Info on button layout:
   'lRow1 (used for title)
   'lRow2
   '   lCol1: Online Help
   '   lCol2: Getting Started
   '   lCol4: Local Help
   'lRow3
   '   lCol1: Known Issues
   '   lCol2: Empty
   '   lCol3: Request Help
   '   lCol4: Exit
   'lRow4 (empty)
   '
   'Note that clsReversibleFrames is implemented differently than when implemented on dialog
   'This is used to draw a single frame on a form with almost no painting events
   Friend mp_oCRF As clsReversibleFrames
   ''' <summary>
   ''' Load replaces this list with a new one before any button exists. mp_MouseActions dispatches
   ''' only to what the list holds, and each button is handed it in its constructor.
   ''' </summary>
   Friend mp_oButtons As New ArrayList

   ''' <summary>
   ''' The buttons are declared WithEvents, so assigning them in Load connects the cmd*_Click
   ''' handlers below through their Handles clauses.
   ''' </summary>
   Private WithEvents cmdOnlineHelp As clsButton
   Private WithEvents cmdGettingStarted As clsButton
   Private WithEvents cmdLocalHelp As clsButton
   Private WithEvents cmdKnownIssues As clsButton
   Private WithEvents cmdRequestHelp As clsButton
   Private WithEvents cmdExit As clsButton

   '############################################################################
   'Form events
   '############################################################################
   Private Sub fHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Me.mp_oCRF = New clsReversibleFrames(Me)
      Me.mp_oButtons = New ArrayList

      Me.lblType.Left = 34
      Me.lblType.Top = 119
      Me.lblType.Text = g_GetType()

      Me.lblVersion.Left = 200
      Me.lblVersion.Top = 119
      Me.lblVersion.Text = "v" & g_sVersion

      Me.lblProduct.Left = 31
      Me.lblProduct.Top = 24
      Me.lblProduct.Text = "ActiveGantt" & g_lPL.ToString()

      Dim oAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
      ' The name must match the embedded resource exactly. Otherwise GetManifestResourceStream
      ' returns Nothing and no background image can be loaded.
      Dim oStream As System.IO.Stream = oAssembly.GetManifestResourceStream("AGCP.help.png")
      Me.BackgroundImage = System.Drawing.Image.FromStream(oStream)

      ' Positions come from the lCol/lRow grid described in the header. Getting Started and Known
      ' Issues use lRectangleWidth, so they stretch over the empty neighbouring cells.
      cmdOnlineHelp = New clsButton(lCol1, lRow2, CInt(lNormalWidth), CInt(lNormalHeight), Me, mp_oCRF, Me.mp_oButtons)
      cmdGettingStarted = New clsButton(lCol2, lRow2, CInt(lRectangleWidth), CInt(lNormalHeight), Me, mp_oCRF, Me.mp_oButtons)
      cmdLocalHelp = New clsButton(lCol4, lRow2, CInt(lNormalWidth), CInt(lNormalHeight), Me, mp_oCRF, Me.mp_oButtons)
      cmdKnownIssues = New clsButton(lCol1, lRow3, CInt(lRectangleWidth), CInt(lNormalHeight), Me, mp_oCRF, Me.mp_oButtons)
      cmdRequestHelp = New clsButton(lCol3, lRow3, CInt(lNormalWidth), CInt(lNormalHeight), Me, mp_oCRF, Me.mp_oButtons)
      cmdExit = New clsButton(lCol4, lRow3, CInt(lNormalWidth), CInt(lNormalHeight), Me, mp_oCRF, Me.mp_oButtons)
   End Sub

   ''' <summary>
   ''' Clicks and moves share one path and differ only in the action code passed on.
   ''' </summary>
   Private Sub Form_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseClick
      Me.mp_MouseActions(e, E_MOUSEACTIONS.MA_CLICK)
   End Sub

   Private Sub Form_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
      Me.mp_MouseActions(e, E_MOUSEACTIONS.MA_HOVER)
   End Sub

   Private Sub Form_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
      ' Leaving the form brings no more move events that could clear a hover frame, so the frame
      ' is erased here without checking the position.
      mp_oCRF.ForceEraseReversibleFrames()
   End Sub

   Private Sub Form_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
      ' Each paint turns frames back on, which undoes the suspension set while the mail window is
      ' being opened.
      mp_oCRF.Enabled = True
   End Sub

   '############################################################################
   'Button procedures
   '############################################################################
   Private Sub mp_MouseActions(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal lMouseAction As E_MOUSEACTIONS)
      Dim i As Integer

      'Button action: We erase a frame if it once got before
      mp_oCRF.EraseReversibleFrames(e.X, e.Y)

      ' No hit-testing happens here. Every button in the list gets every event.
      For i = 0 To mp_oButtons.Count - 1
         CType(mp_oButtons(i), clsButton).MouseAction(e, lMouseAction)
      Next
   End Sub

   Private Sub cmdOnlineHelp_Click(ByVal sender As System.Object) Handles cmdOnlineHelp.Click
      System.Diagnostics.Process.Start("http://www.vendor.example/Documentation/DOCFrameset.aspx?PN=AG&PL=" & g_lPL.ToString())
   End Sub

   Private Sub cmdGettingStarted_Click(ByVal sender As System.Object) Handles cmdGettingStarted.Click
      Dim sArticle As String = ""

      ' Maps the product line to an article number. A value not listed leaves sArticle empty, so
      ' the link ends in "ID=" with nothing after it.
      Select Case g_lPL
         Case E_PL.VBN
            sArticle = "11"
         Case E_PL.VBA
            sArticle = "14"
         Case E_PL.VBW
            sArticle = "20"
         Case E_PL.VBE
            sArticle = "18"
         Case E_PL.CSN
            sArticle = "13"
         Case E_PL.CSA
            sArticle = "12"
         Case E_PL.CSW
            sArticle = "21"
         Case E_PL.CSE
            sArticle = "19"
         Case E_PL.VC
            sArticle = "15"
      End Select

      ' Only VC opens the article without the "#Create" anchor.
      If g_lPL = E_PL.VC Then
         System.Diagnostics.Process.Start("http://www.vendor.example/Article.aspx?ID=" & sArticle)
      Else
         System.Diagnostics.Process.Start("http://www.vendor.example/Article.aspx?ID=" & sArticle & "#Create")
      End If
   End Sub

   Private Sub cmdLocalHelp_Click(ByVal sender As System.Object) Handles cmdLocalHelp.Click
      ' With g_sPath "C:\P" and g_lPL rendering as X, this opens "C:\P\AGXCON\AGX.chm".
      System.Diagnostics.Process.Start(g_sPath & "\AG" & g_lPL.ToString() & "CON\AG" & g_lPL.ToString() & ".chm")
   End Sub

   Private Sub cmdKnownIssues_Click(ByVal sender As System.Object) Handles cmdKnownIssues.Click
      Dim sArticle As String = ""

      ' Uses the same cases as Getting Started but different article numbers. An unlisted value
      ' again leaves the ID empty.
      Select Case g_lPL
         Case E_PL.VBN
            sArticle = "24"
         Case E_PL.VBA
            sArticle = "25"
         Case E_PL.VBW
            sArticle = "26"
         Case E_PL.VBE
            sArticle = "27"
         Case E_PL.CSN
            sArticle = "28"
         Case E_PL.CSA
            sArticle = "29"
         Case E_PL.CSW
            sArticle = "30"
         Case E_PL.CSE
            sArticle = "31"
         Case E_PL.VC
            sArticle = "32"
      End Select

      System.Diagnostics.Process.Start("http://www.vendor.example/Article.aspx?ID=" & sArticle)
   End Sub

   Private Sub cmdRequestHelp_Click(ByVal sender As System.Object) Handles cmdRequestHelp.Click
      'Stop reversible frames from appearing now, form will be
      'repainted below, not erasing all reversible frames since
      'this request comes from the toolbar, low priority request
      mp_oCRF.Enabled = False
      ' The mail window is opened with the frames switched off, and the subject holds the product
      ' line, version and g_lDir.
      With New MAPI
         .AddRecipientTo("support@vendor.example")
         .SendMailPopup("Request Help - ActiveGantt" & g_lPL.ToString() & " " & g_sVersion & " " & g_lDir.ToString(), _
           GetMailBody(E_MAILBODY.MB_DONOTDELETE))
      End With
      ' Forces a repaint after the mail call. Paint already sets Enabled back to True, and the
      ' next line does it again in case no paint occurred.
      Me.Refresh()
      mp_oCRF.Enabled = True
   End Sub

   Private Sub cmdExit_Click(ByVal sender As System.Object) Handles cmdExit.Click
      ' Closing the form ends its mouse handling. Nothing else is cleaned up here.
      Me.Close()
   End Sub

End Class
