' Shows a utilities window that draws buttons over a background image and runs a helper action
' when a button is clicked. On load it creates one reversible-frames helper and one button list,
' and passes both to every button constructor. Form mouse events first erase frames at the cursor,
' then pass the event to each entry in that list in order. Button Click handlers call module-level
' routines that start programs, write temporary files, check for updates or set permissions.
Imports System.IO
Imports System.Text

Imports System.Reflection

Public Class fUtilities
    ''' <summary>
    ''' Shared by the form and every button. It is created in Load, so the mouse and paint handlers
    ''' depend on Load having run first.
    ''' </summary>
    Friend mp_oCRF As clsReversibleFrames
    ''' <summary>
    ''' This initializer is replaced in Load. mp_OMouseActions casts each entry to clsButton, so the
    ''' list must hold only clsButton objects.
    ''' </summary>
    Friend mp_oButtons As New ArrayList()

    Private WithEvents cmdRegsvr32UI As clsButton
    Private WithEvents cmdSystemInfo As clsButton
    Private WithEvents cmdRedistributables As clsButton
    Private WithEvents cmdUninstall As clsButton
    Private WithEvents cmdDownloadUpdates As clsButton
    Private WithEvents cmdSetPermissions As clsButton
    Private WithEvents cmdExit As clsButton

#Region "Form-Routines"
    Private Sub fUtilities_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mp_oCRF = New clsReversibleFrames(Me)
        ' Each load starts a fresh list, so buttons from an earlier load no longer receive mouse
        ' events.
        mp_oButtons = New ArrayList()

        lblType.Left = 34
        lblType.Top = 119
        lblType.Text = g_GetType()
        lblVersion.Left = 200
        lblVersion.Top = 119
        lblVersion.Text = "v" & g_sVersion
        lblProduct.Left = 31
        lblProduct.Top = 24
        lblProduct.Text = "ActiveGantt" & g_lPL.ToString

        'set image
        Dim oAssembly As Assembly = Assembly.GetExecutingAssembly
        Dim oStream As Stream

        ' The VC line uses its own background resource. If a resource name does not match,
        ' GetManifestResourceStream returns Nothing and Image.FromStream fails.
        If g_lPL = E_PL.VC Then
            oStream = oAssembly.GetManifestResourceStream("AGCP.UtilitiesVC.png")
        Else
            oStream = oAssembly.GetManifestResourceStream("AGCP.Utilities.png")
        End If

        Me.BackgroundImage = System.Drawing.Image.FromStream(oStream)

        If g_lPL = E_PL.VC Then
            ' This button exists only for the VC line. On other lines it stays Nothing and its
            ' Click handler never fires.
            cmdRegsvr32UI = New clsButton(lCol3, lRow1, CInt(lNormalWidth), CInt(lNormalHeight), Me, mp_oCRF, mp_oButtons)
        End If
        cmdSystemInfo = New clsButton(lCol1, lRow2, CInt(lNormalWidth), CInt(lNormalHeight), Me, mp_oCRF, mp_oButtons)
        cmdRedistributables = New clsButton(lCol2, lRow2, CInt(lRectangleWidth), CInt(lNormalHeight), Me, mp_oCRF, mp_oButtons)
        cmdUninstall = New clsButton(lCol4, lRow2, CInt(lNormalWidth), CInt(lNormalHeight), Me, mp_oCRF, mp_oButtons)
        cmdDownloadUpdates = New clsButton(lCol1, lRow3, CInt(lRectangleWidth), CInt(lNormalHeight), Me, mp_oCRF, mp_oButtons)
        cmdSetPermissions = New clsButton(lCol3, lRow3, CInt(lNormalWidth), CInt(lNormalHeight), Me, mp_oCRF, mp_oButtons)
        cmdExit = New clsButton(lCol4, lRow3, CInt(lNormalWidth), CInt(lNormalHeight), Me, mp_oCRF, mp_oButtons)
    End Sub

    Private Sub Form_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseClick
        mp_MouseActions(e, E_MOUSEACTIONS.MA_CLICK)
    End Sub

    Private Sub Form_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseMove
        mp_MouseActions(e, E_MOUSEACTIONS.MA_HOVER)
    End Sub

    Private Sub Form_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.MouseLeave
        ' No cursor position comes with MouseLeave, so the frames are cleared without coordinates.
        mp_oCRF.ForceEraseReversibleFrames()
    End Sub

    Private Sub Form_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        'Painting ends/starts the reversible frames!
        mp_oCRF.Enabled = True
    End Sub

    Private Sub mp_MouseActions(ByVal e As MouseEventArgs, ByVal lMouseAction As E_MOUSEACTIONS)
        Dim oButton As clsButton
        Dim lCount As Integer

        ' Frames are erased first. After that, every button gets the same event and action type,
        ' in list order.
        mp_oCRF.EraseReversibleFrames(e.X, e.Y)
        For lCount = 0 To mp_oButtons.Count - 1
            oButton = CType(mp_oButtons(lCount), clsButton)
            oButton.MouseAction(e, lMouseAction)
        Next lCount
    End Sub


#End Region

#Region "Central Button-Routines"
    Private Sub cmdRegsvr32UI_Click(ByVal sender As Object) Handles cmdRegsvr32UI.Click
        g_RunProgram(g_sPath & "\AdditionalFiles\regsvr32UI.exe", "", "", False)
    End Sub

    Private Sub cmdSystemInfo_Click(ByVal sender As Object) Handles cmdSystemInfo.Click
        ' If TEMP is unset this is Nothing, and the folder falls back to \CALLAREL\ at the drive
        ' root.
        Dim sTempPath As String = System.Environment.GetEnvironmentVariable("TEMP")
        ' This is the same folder the uninstall handler writes into.
        Dim oTempDi As New DirectoryInfo(sTempPath & "\CALLAREL\")
        Dim sTempFile As String
        ' The GUID is formatted with "N" as 32 hex digits without hyphens. Each click therefore
        ' writes a new report file instead of overwriting an earlier one.
        Dim oGUID As Guid = System.Guid.NewGuid

        If Not oTempDi.Exists Then
            oTempDi.Create()
        End If
        sTempFile = sTempPath & "\CALLAREL\" & oGUID.ToString("N") & ".txt"

        Dim strTextFileBody As String
        strTextFileBody = vbCrLf & vbCrLf
        strTextFileBody = strTextFileBody + "Send message to: support@vendor.example" & vbCrLf & vbCrLf
        strTextFileBody = strTextFileBody + "Subject: ActiveGantt" & g_lPL.ToString & " " & g_sVersion & " " & g_lDir.ToString & vbCrLf & vbCrLf
        strTextFileBody = strTextFileBody + GetMailBody(E_MAILBODY.MB_SUPPORTINFO) + vbCrLf

        ' Passing Nothing for the encoding leaves that choice to g_WriteFile.
        g_WriteFile(sTempFile, strTextFileBody, Nothing)

        g_RunProgram("Notepad.exe", sTempFile, "", False)
    End Sub

    Private Sub cmdRedistributables_Click(ByVal sender As Object) Handles cmdRedistributables.Click
        If g_lPL = E_PL.VC Then
            ' The path is wrapped in literal quotes so explorer gets it as one argument even when
            ' it contains spaces. If g_lPL.ToString gave "X", the folder would be
            ' g_sPath\AGXCON\AGX\.
            g_RunProgram("explorer.exe", """" & g_sPath & "\ActiveX\""", "", False)
        Else
            g_RunProgram("explorer.exe", """" & g_sPath & "\AG" & g_lPL.ToString & "CON\AG" & g_lPL.ToString & "\""", "", False)
        End If
    End Sub

    Private Sub cmdUninstall_Click(ByVal sender As Object) Handles cmdUninstall.Click
        Dim sTempPath As String = System.Environment.GetEnvironmentVariable("TEMP")
        Dim oTempDi As New DirectoryInfo(sTempPath & "\CALLAREL\")
        Dim sUninstallFile As String


        If Not oTempDi.Exists Then
            oTempDi.Create()
        End If

        sUninstallFile = sTempPath & "\CALLAREL\uninstall.cmd"
        ' The script is written as ASCII so cmd reads it without a byte-order mark. Its one line
        ' opens the Programs and Features control panel.
        g_WriteFile(sUninstallFile, "%windir%\system32\control.exe /name Microsoft.ProgramsAndFeatures" & vbCrLf, Encoding.ASCII)

        g_RunProgram(sUninstallFile, "", "", True)

        ' This exits the whole application, not just this form, once the script has been started.
        Application.Exit()
    End Sub

    Private Sub cmdDownloadUpdates_Click(ByVal sender As Object) Handles cmdDownloadUpdates.Click
        ' Frames are off while the update check blocks. Refresh repaints the form, and Paint
        ' turns them back on.
        mp_oCRF.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        ' The update check runs on the UI thread, so the form cannot respond until it returns.
        g_CheckForNewerVersion()

        Me.Cursor = Cursors.Default
        ' Refresh repaints at once, so Paint runs before the next line.
        Me.Refresh()
        mp_oCRF.Enabled = True
    End Sub

    Private Sub cmdSetPermissions_Click(ByVal sender As Object) Handles cmdSetPermissions.Click
        ' Only the cursor changes here; unlike the update check, the frames stay enabled.
        Me.Cursor = Cursors.WaitCursor
        g_SetPermissions()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmdExit_Click(ByVal sender As Object) Handles cmdExit.Click
        ' This closes only this form, while the uninstall handler ends the whole application.
        Me.Close()
    End Sub

#End Region

End Class
