' Builds a launcher window: a background image and three labels picked from the global product
' line, direction, licence type and version, with nine clsButton objects placed on a grid. The
' form has no real button controls. Its own mouse events go to mp_MouseActions, which first has
' the shared clsReversibleFrames erase frames at the pointer and then hands the event to each
' object in mp_oButtons. Load must create mp_oCRF and the fresh mp_oButtons before any clsButton,
' since every button receives both. Each button's Click event then opens a licence file, a dialog,
' a mail window, a solution or a web page, or closes the form.
Partial Public Class fMain

    'Declare some objects
#Region "Class member variables"

    'A CLASS MODULE WHICH TRACKS CHANGES ON THE FORM, ERASING THEM BY RESTORING TO THE VALUE
    'BEFORE THEY WERE DRAWN.
    Friend mp_oCRF As clsReversibleFrames

    'A COLLECTION TO TRACK BUTTONS
    Friend mp_oButtons As ArrayList = New ArrayList

    'A CLASS MODULE WHICH ALLOWS THE BUTTON TO BE MOVED OR BUTTONED
    Private WithEvents cmdLicense As clsButton
    Private WithEvents cmdReportBug As clsButton
    Private WithEvents cmdUtilities As clsButton
    Private WithEvents cmdSolution As clsButton
    Private WithEvents cmdHelp As clsButton
    Private WithEvents cmdTwitter As clsButton
    Private WithEvents cmdFacebook As clsButton
    Private WithEvents cmdOnlineStore As clsButton
    Private WithEvents cmdExit As clsButton

#End Region
    '
    Private Sub fMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'SET UP THE REVERSIBLE FRAMES OBJECT FOR THIS WINDOW
        mp_oCRF = New clsReversibleFrames(Me)

        'A COLLECTION TO TRACK BUTTONS
        mp_oButtons = New ArrayList

        'POSITION LABELS
        lblType.Left = 34
        lblType.Top = 119
        ' g_GetType() supplies the licence-type text; the number after "v" comes from g_sVersion.
        lblType.Text = g_GetType()

        lblVersion.Left = 200
        lblVersion.Top = 119
        lblVersion.Text = "v" & g_sVersion

        lblProduct.Left = 31
        lblProduct.Top = 24
        ' The enum's ToString gives the member name, so E_PL.VBA shows as "ActiveGanttVBA".
        lblProduct.Text = "ActiveGantt" & g_lPL.ToString

        'CREATE THE BUTTONS
        Dim oWinAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim oStream As IO.Stream

        ' The resource name is "AGCP.Main", plus "VC" for that product line, plus the name of the
        ' g_lDir member, plus ".png". A name with no matching resource gives Nothing, and
        ' Image.FromStream then throws.
        If g_lPL = E_PL.VC Then
            oStream = oWinAssembly.GetManifestResourceStream("AGCP.MainVC" & g_lDir.ToString() & ".png")
        Else
            oStream = oWinAssembly.GetManifestResourceStream("AGCP.Main" & g_lDir.ToString() & ".png")
        End If

        Me.BackgroundImage = Image.FromStream(oStream)

        ' Each button receives the frame tracker and the same list that mp_MouseActions walks.
        ' cmdSolution alone uses lRectangleWidth rather than lNormalWidth.
        cmdLicense = New clsButton(lCol3, lRow1, CInt(lNormalWidth), CInt(lNormalHeight), Me, Me.mp_oCRF, mp_oButtons)
        cmdReportBug = New clsButton(lCol4, lRow1, CInt(lNormalWidth), CInt(lNormalHeight), Me, Me.mp_oCRF, mp_oButtons)
        cmdUtilities = New clsButton(lCol1, lRow2, CInt(lNormalWidth), CInt(lNormalHeight), Me, Me.mp_oCRF, mp_oButtons)
        cmdSolution = New clsButton(lCol2, lRow2, CInt(lRectangleWidth), CInt(lNormalHeight), Me, Me.mp_oCRF, mp_oButtons)
        cmdHelp = New clsButton(lCol4, lRow2, CInt(lNormalWidth), CInt(lNormalHeight), Me, Me.mp_oCRF, mp_oButtons)
        cmdTwitter = New clsButton(lCol1, lRow3, CInt(lNormalWidth), CInt(lNormalHeight), Me, Me.mp_oCRF, mp_oButtons)
        cmdFacebook = New clsButton(lCol2, lRow3, CInt(lNormalWidth), CInt(lNormalHeight), Me, Me.mp_oCRF, mp_oButtons)
        cmdOnlineStore = New clsButton(lCol3, lRow3, CInt(lNormalWidth), CInt(lNormalHeight), Me, Me.mp_oCRF, mp_oButtons)
        cmdExit = New clsButton(lCol4, lRow3, CInt(lNormalWidth), CInt(lNormalHeight), Me, Me.mp_oCRF, mp_oButtons)
    End Sub

#Region "Form Mouse Actions"
    '
    'THIS PRIVATE SUB WILL TRIGGER FUNCTIONS CONNECTING THE MOUSE AND BUTTONS
    '
    Private Sub Form_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        ' A click and a plain move go through the same routine and differ only in the action code
        ' passed on.
        mp_MouseActions(e, E_MOUSEACTIONS.MA_CLICK)
    End Sub

    Private Sub Form_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        mp_MouseActions(e, E_MOUSEACTIONS.MA_HOVER)
    End Sub

    ''' <summary>
    ''' Leaving the form erases frames without any pointer position, so no button stays drawn once
    ''' the mouse is outside.
    ''' </summary>
    Private Sub Form_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        'ERASE ANY BUTTONS
        mp_oCRF.ForceEraseReversibleFrames()
    End Sub
    '
    '   THIS WILL AVOID THE PAINT PROBLEM THAT THE FORM LOSES ITS EDGES
    '   EVERY TIME A PART OF THE FORM IS PAINTED
    Private Sub Form_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        'Redraw the form
        Me.mp_oCRF.Enabled = True
    End Sub

    '
    'THIS PRIVATE SUB WILL TRIGGER FUNCTIONS CONNECTING THE MOUSE AND BUTTONS
    '
    Private Sub mp_MouseActions(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal lMouseAction As E_MOUSEACTIONS)

        '   ERASE ANY BUTTONS
        mp_oCRF.EraseReversibleFrames(e.X, e.Y)

        ' Erasing comes before the loop, so old frames are cleared before any button reacts to the
        ' new position. The CType throws if the list holds anything other than a clsButton.
        Dim lCounter As Integer
        'CLICK ANY BUTTONS
        For lCounter = 0 To mp_oButtons.Count - 1
            Dim oCB As clsButton = CType(mp_oButtons(lCounter), clsButton)
            oCB.MouseAction(e, lMouseAction)
        Next

    End Sub
#End Region

#Region "CLICK EVENTS"
    Private Sub cmdLicense_Click(ByVal sender As Object) Handles cmdLicense.Click
        ' The program path comes from the ProgramFiles variable. The EULA path is wrapped in
        ' quotes so that spaces in g_sPath survive. For E_PL.VBA and source-code licences the file
        ' is "<g_sPath>\AGVBA_SC_EULA.rtf". Any other licence type does nothing.
        Dim sPath As String = System.Environment.GetEnvironmentVariable("ProgramFiles")
        If g_lType = E_TYPE.ET_TRIAL Or g_lType = E_TYPE.ET_TRIAL Then
            Dim sExe As String = sPath & "\Windows NT\Accessories\Wordpad.exe"
            g_RunProgram(sExe, """" & g_sPath & "\AG" & g_lPL.ToString & "_EULA.rtf""", "", False)
        ElseIf g_lType = E_TYPE.ET_SOURCECODE Then
            Dim sExe As String = sPath & "\Windows NT\Accessories\Wordpad.exe"
            g_RunProgram(sExe, """" & g_sPath & "\AG" & g_lPL.ToString & "_SC_EULA.rtf""", "", False)
        End If
    End Sub

    ''' <summary>
    ''' The tracker is switched off while the mail window is open and switched on again after the
    ''' refresh below.
    ''' </summary>
    Private Sub cmdReportBug_Click(ByVal sender As Object) Handles cmdReportBug.Click
        'DISABLE THE FORM
        mp_oCRF.Enabled = False

        'REPORT A BUG
        Dim oMAPI As New MAPI
        With oMAPI
            .AddRecipientTo("support@vendor.example")
            ' The subject joins product line, version and direction. The body comes from
            ' GetMailBody with MB_DONOTDELETE.
            .SendMailPopup("Bug Report - ActiveGantt" & g_lPL.ToString & " " & g_sVersion & " " & g_lDir.ToString, GetMailBody(E_MAILBODY.MB_DONOTDELETE))
        End With

        ' The repaint done here also runs Form_Paint, which sets mp_oCRF.Enabled back to True.
        Me.Refresh()

        'REACTIVATE THE FORM
        mp_oCRF.Enabled = True
    End Sub

    Private Sub cmdUtilities_Click(ByVal sender As Object) Handles cmdUtilities.Click
        Dim fUtil As New fUtilities
        ' Passing Me makes the form the owner of the modal dialog, so this handler waits until it
        ' closes.
        fUtil.ShowDialog(Me)
    End Sub

    Private Sub cmdSolution_Click(ByVal sender As System.Object) Handles cmdSolution.Click
        ' For the CSA and VBA lines g_SetPermissions runs before anything is opened.
        If g_lPL = E_PL.CSA Or g_lPL = E_PL.VBA Then
            g_SetPermissions()
        End If

        ' VC shows its own dialog. Other lines look for the development environment, and an empty
        ' path opens the install folder in Explorer instead. For VBA source code the argument
        ' becomes "<g_sPath>\AGVBA_SC.sln".
        If g_lPL = AGCP.E_PL.VC Then
            Dim fSolu As New fSolution
            fSolu.ShowDialog(Me)
        Else
            Dim sDevEnvPath As String = g_GetDevEnvPath()

            If sDevEnvPath.Length = 0 Then
                g_RunProgram("explorer.exe", """" & g_sPath & "\""", "", False)
            Else
                If g_lType = E_TYPE.ET_TRIAL Or g_lType = E_TYPE.ET_TRIAL Then
                    g_RunProgram(sDevEnvPath, """" & g_sPath & "\AG" & g_lPL.ToString & "_TR.sln""", "", False)
                ElseIf g_lType = E_TYPE.ET_SOURCECODE Then
                    g_RunProgram(sDevEnvPath, """" & g_sPath & "\AG" & g_lPL.ToString & "_SC.sln""", "", False)
                End If
            End If
        End If
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As Object) Handles cmdHelp.Click
        Dim fHlp As New fHelp
        fHlp.ShowDialog(Me)
    End Sub

    Private Sub cmdTwitter_Click(ByVal sender As System.Object) Handles cmdTwitter.Click
        ' Process.Start with a web address hands it to the shell, which opens the default browser.
        ' The next two buttons work the same way.
        System.Diagnostics.Process.Start("http://twitter.com/ActiveGantt")
    End Sub

    Private Sub cmdFacebook_Click(ByVal sender As Object) Handles cmdFacebook.Click
        System.Diagnostics.Process.Start("http://www.facebook.com/ActiveGantt/")
    End Sub

    Private Sub cmdOnlineStore_Click(ByVal sender As Object) Handles cmdOnlineStore.Click
        System.Diagnostics.Process.Start("http://www.vendor.example/OnlineStore/default.aspx")
    End Sub

    Private Sub cmdExit_Click(ByVal sender As Object) Handles cmdExit.Click
        ' Closing the form ends its lifetime; nothing here saves state or asks first.
        Me.Close()
    End Sub
#End Region

End Class
