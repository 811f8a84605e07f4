''' <summary>
''' Sets up a launcher window with a background image, labels and four hand-drawn buttons, then
''' opens the product's sample projects in the matching development tool. Load creates one
''' clsReversibleFrames and one list, and gives both to every clsButton. Mouse clicks and moves on
''' the form go through mp_MouseActions to each button in that list. Each button's Click event
''' starts a program through g_RunProgram. When no tool path is found, it opens the folder in
''' explorer.exe instead. Each paint sets mp_oCRF.Enabled to True.
''' </summary>
Public Class fSolution
    Friend mp_oCRF As clsReversibleFrames
    Friend mp_oButtons As New ArrayList
    Private WithEvents cmdMFC As clsButton
    Private WithEvents cmdVB6 As clsButton
    Private WithEvents cmdAccess As clsButton
    Private WithEvents cmdExit As clsButton
    Private Sub fSolution_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The frame helper is created before the buttons, because each clsButton constructor
        ' receives it.
        mp_oCRF = New clsReversibleFrames(Me)
        ' This replaces the list from the field initializer, so mp_MouseActions only sees what is
        ' added after this point.
        mp_oButtons = New ArrayList
        lblType.Left = 34
        lblType.Top = 119
        lblType.Text = g_GetType()
        lblVersion.Left = 200
        lblVersion.Top = 119
        lblVersion.Text = "v" & g_sVersion
        lblProduct.Left = 31
        lblProduct.Top = 24
        lblProduct.Text = "ActiveGantt" & g_lPL.ToString
        Dim oAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim oStream As IO.Stream = Nothing
        ' The picture is chosen by product line and framework, and only the two VC combinations
        ' load a stream here.
        If g_lPL = E_PL.VC And g_lDir = E_DIR.NET40 Then
            oStream = oAssembly.GetManifestResourceStream("AGCP.SolutionVCNET40.png")
        ElseIf g_lPL = E_PL.VC And g_lDir = E_DIR.NET45 Then
            oStream = oAssembly.GetManifestResourceStream("AGCP.SolutionVCNET45.png")
        End If
        Me.BackgroundImage = Bitmap.FromStream(oStream)
        ' Each button gets the form, the shared frame helper and mp_oButtons. mp_MouseActions only
        ' reaches buttons held in that list.
        cmdMFC = New clsButton(lCol1, lRow2, CInt(lRectangleWidth), CInt(lNormalHeight), Me, mp_oCRF, mp_oButtons)
        cmdVB6 = New clsButton(lCol3, lRow2, CInt(lRectangleWidth), CInt(lNormalHeight), Me, mp_oCRF, mp_oButtons)
        cmdAccess = New clsButton(lCol1, lRow3, CInt(lRectangleWidth), CInt(lNormalHeight), Me, mp_oCRF, mp_oButtons)
        cmdExit = New clsButton(lCol4, lRow3, CInt(lNormalWidth), CInt(lNormalHeight), Me, mp_oCRF, mp_oButtons)
    End Sub
    Private Sub Form_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        mp_MouseActions(e, E_MOUSEACTIONS.MA_CLICK)
    End Sub
    Private Sub Form_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        mp_MouseActions(e, E_MOUSEACTIONS.MA_HOVER)
    End Sub
    Private Sub Form_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        ' Clears any frame still drawn when the pointer leaves, since no further MouseMove arrives
        ' to erase it.
        mp_oCRF.ForceEraseReversibleFrames()
    End Sub
    Private Sub Form_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        mp_oCRF.Enabled = True
    End Sub
    Private Sub mp_MouseActions(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal lMouseAction As Globals.E_MOUSEACTIONS)
        Dim lIndex As Integer
        Dim oButton As clsButton
        ' Old frames at the pointer position are erased before each button handles the event.
        mp_oCRF.EraseReversibleFrames(e.X, e.Y)
        For lIndex = 0 To mp_oButtons.Count - 1
            oButton = CType(mp_oButtons(lIndex), clsButton)
            oButton.MouseAction(e, lMouseAction)
        Next lIndex
    End Sub
    Private Sub cmdMFC_Click(ByVal sender As Object) Handles cmdMFC.Click
        Dim sDevEnvPath As String
        sDevEnvPath = g_GetDevEnvPath()
        ' An empty path means the environment was not found, so the install folder is opened in
        ' Explorer instead.
        If sDevEnvPath.Length = 0 Then
            g_RunProgram("explorer.exe", """" & g_sPath & "\""", "", False)
        Else
            ' The solution name is built from g_lPL's enum name plus a type suffix, so E_PL.VC on
            ' a trial gives AGVC_TR.sln. Other install types launch nothing.
            If g_lType = E_TYPE.ET_TRIAL Or g_lType = E_TYPE.ET_TRIAL Then
                g_RunProgram(sDevEnvPath, """" & g_sPath & "\AG" & g_lPL.ToString & "_TR.sln""", "", False)
            ElseIf g_lType = E_TYPE.ET_SOURCECODE Then
                g_RunProgram(sDevEnvPath, """" & g_sPath & "\AG" & g_lPL.ToString & "_SC.sln""", "", False)
            End If
        End If
    End Sub
    Private Sub cmdVB6_Click(ByVal sender As Object) Handles cmdVB6.Click
        Dim sVB6Path As String
        sVB6Path = g_GetVB6Path()
        If sVB6Path.Length = 0 Then
            ' The argument is wrapped in literal quotes so a path containing spaces reaches the
            ' program as a single argument.
            g_RunProgram("explorer.exe", """" & g_sPath & "\AG" & g_lPL.ToString & "CONVB6\""", "", False)
        Else
            ' For E_PL.VC this yields AGVCCONVB6\AGVCCONVB6.vbp under g_sPath.
            g_RunProgram(sVB6Path, """" & g_sPath & "\AG" & g_lPL.ToString & "CONVB6\AG" & g_lPL.ToString & "CONVB6.vbp""", "", False)
        End If
    End Sub
    Private Sub cmdAccess_Click(ByVal sender As Object) Handles cmdAccess.Click
        Dim sAccessPath As String
        sAccessPath = g_GetAccessPath()
        If sAccessPath.Length = 0 Then
            g_RunProgram("explorer.exe", """" & g_sPath & "\AG" & g_lPL.ToString & "CONACC2003\""", "", False)
        Else
            ' This uses the same folder and file naming pattern as the VB6 button, with an .mdb
            ' file.
            g_RunProgram(sAccessPath, """" & g_sPath & "\AG" & g_lPL.ToString & "CONACC2003\AG" & g_lPL.ToString & "CONACC2003.mdb""", "", False)
        End If
    End Sub
    Private Sub cmdExit_Click(ByVal sender As Object) Handles cmdExit.Click
        Me.Close()
    End Sub
End Class
