Imports System.ComponentModel
Imports System.Net
Imports System.Reflection
Imports Microsoft.Win32
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The control panel's jobs, through the forms' own clicks. The README's test command puts the
''' stand-ins of stubs/ on PATH and in ProgramFiles; they write what they were given to
''' $TEMP/stubs.log. The product folder here is stubs/, which holds AdditionalFiles\regsvr32UI.exe.
''' </summary>
Public Class ControlPanelTests
    Implements IDisposable

    ''' <summary>
    ''' Key path below HKEY_LOCAL_MACHINE, the same one mp_GetAppPath reads, so Register and
    ''' RemoveAppPaths decide what g_GetDevEnvPath, g_GetVB6Path and g_GetAccessPath return.
    ''' </summary>
    Private Const mp_sAppPaths As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\"
    ''' <summary>
    ''' The test command points ProgramFiles at stubs/; it becomes g_sPath, so every path the forms
    ''' build, and every path the tests expect, starts with it.
    ''' </summary>
    Private ReadOnly mp_sStubs As String = Environment.GetEnvironmentVariable("ProgramFiles")
    ''' <summary>
    ''' TEMP holds stubs.log and the CALLAREL folder that the uninstall and system-info tests look
    ''' into.
    ''' </summary>
    Private ReadOnly mp_sTemp As String = Environment.GetEnvironmentVariable("TEMP")
    ''' <summary>
    ''' Set only by Serve; Dispose closes it so that the next case of the theory can listen again.
    ''' </summary>
    Private mp_oListener As HttpListener

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each one starts from the VBN, NET40,
    ''' source-code edition, with no log and no App Paths entries; tests that need another edition
    ''' change the globals after this.
    ''' </summary>
    Public Sub New()
        g_lPL = E_PL.VBN
        g_lDir = E_DIR.NET40
        g_lType = E_TYPE.ET_SOURCECODE
        g_sPath = mp_sStubs
        ' File.Delete does nothing when the file is missing, so a first run needs no check.
        IO.File.Delete(mp_sTemp & "/stubs.log")
        ' Without this, an entry left by an earlier test would make the path lookups return a path
        ' instead of "".
        RemoveAppPaths()
    End Sub

    ''' <summary>
    ''' Forms shown by a test stay open otherwise, and WhenShown in the next test would find them in
    ''' Application.OpenForms.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If mp_oListener IsNot Nothing Then mp_oListener.Close()
        RemoveAppPaths()
        ' ToArray copies the list first, because disposing a form removes it from
        ' Application.OpenForms during the loop.
        For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToArray()
            oForm.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub Start_ShowsTheEditionOfAppConfig_OutlinesTheHoveredButton_ExitCloses()
        ' Application.Run inside Main blocks until fMain closes, so the checks are queued first
        ' and run from the timer once the form is visible.
        WhenShown("fMain", Sub(oForm)
                               Dim f As fMain = oForm
                               Assert.Equal("ActiveGanttVBN", f.lblProduct.Text)
                               Assert.Equal("Source Code", f.lblType.Text)
                               Assert.Equal("v2.9.8", f.lblVersion.Text)
                               ' Compares the top-left pixel of the background with that of the
                               ' embedded picture whose name ends in the framework folder, NET40.
                               Assert.Equal(Picture("AGCP.MainNET40.png"), Pixel(f))
                               ' At adds 10 to each coordinate, so the point falls inside the
                               ' button at column 3, row 1; hovering adds exactly one outline, and
                               ' leaving the form removes it.
                               Raise(f, "OnMouseMove", At(lCol3, lRow1))
                               Assert.Equal(1, Frames(f.mp_oCRF))
                               Raise(f, "OnMouseLeave", EventArgs.Empty)
                               Assert.Equal(0, Frames(f.mp_oCRF))
                               ' Column 4, row 3 is Exit in each form checked here; Click returns
                               ' Nothing when no handler threw.
                               Assert.Null(Click(f, lCol4, lRow3))
                               Assert.False(f.Visible)
                           End Sub)
        ' Main overwrites the globals set in the constructor with App.config's values, so the
        ' labels checked above come from the config.
        Globals.Main()
        ' Once Run returns, g_sPath holds the startup folder instead of the ProgramFiles value.
        Assert.Equal(Application.StartupPath, g_sPath)
    End Sub

    <Fact>
    Public Sub Utilities_OpensItsDialog_ExitClosesIt()
        ' The click below holds the test until fUtilities closes, so its checks must be queued
        ' before it.
        WhenShown("fUtilities", Sub(oForm)
                                    Dim f As fUtilities = oForm
                                    Assert.Equal(Picture("AGCP.Utilities.png"), Pixel(f))
                                    Assert.Equal("ActiveGanttVBN", f.lblProduct.Text)
                                    Assert.Equal(6, f.mp_oButtons.Count)
                                    Assert.Null(Click(f, lCol4, lRow3))
                                    Assert.False(f.Visible)
                                End Sub)
        ' Column 1, row 2 of the main form opens fUtilities.
        Assert.Null(Click(Shown(New fMain), lCol1, lRow2))
    End Sub

    <Fact>
    Public Sub Help_OpensItsDialog_ExitClosesIt()
        WhenShown("fHelp", Sub(oForm)
                               Dim f As fHelp = oForm
                               Assert.Equal(Picture("AGCP.help.png"), Pixel(f))
                               Assert.Null(Click(f, lCol4, lRow3))
                               Assert.False(f.Visible)
                           End Sub)
        ' Column 4, row 2 of the main form opens fHelp.
        Assert.Null(Click(Shown(New fMain), lCol4, lRow2))
    End Sub

    <Fact>
    Public Sub VcEdition_ShowsItsPictures_SolutionOpensItsDialog_ExitClosesIt()
        ' Set before the forms are built, so the pictures shown are those named MainVCNET45 and
        ' SolutionVCNET45.
        g_lPL = E_PL.VC
        g_lDir = E_DIR.NET45
        Dim oMain As fMain = Shown(New fMain)
        Assert.Equal(Picture("AGCP.MainVCNET45.png"), Pixel(oMain))
        WhenShown("fSolution", Sub(oForm)
                                   Assert.Equal(Picture("AGCP.SolutionVCNET45.png"), Pixel(oForm))
                                   Assert.Null(Click(oForm, lCol4, lRow3))
                                   Assert.False(oForm.Visible)
                               End Sub)
        ' In the VC edition this button opens fSolution; in the VBN edition the same spot fails in
        ' cmdSolution_Click (see the next test).
        Assert.Null(Click(oMain, lCol2, lRow2))
    End Sub

    ''' <summary>
    ''' URLs, documents and "folder\" arguments: Mono cannot hand these on (shared/NOTES.md), so
    ''' each click must end in that runtime error inside its own handler.
    ''' </summary>
    <Fact>
    Public Sub HandOffsThatMonoCannotMake_EachComeFromTheirOwnHandler()
        ' Shown non-modally, so each click returns at once with whatever its handler threw.
        Dim oMain As fMain = Shown(New fMain)
        Dim oHelp As fHelp = Shown(New fHelp)
        Dim oUtilities As fUtilities = Shown(New fUtilities)
        ' Each row gives a form, a column, a row and the handler that must appear in the stack
        ' trace of the error.
        Dim aCases(,) As Object = {
            {oMain, lCol1, lRow3, "cmdTwitter_Click"}, {oMain, lCol2, lRow3, "cmdFacebook_Click"},
            {oMain, lCol3, lRow3, "cmdOnlineStore_Click"}, {oMain, lCol4, lRow1, "cmdReportBug_Click"},
            {oMain, lCol2, lRow2, "cmdSolution_Click"}, {oHelp, lCol1, lRow2, "cmdOnlineHelp_Click"},
            {oHelp, lCol2, lRow2, "cmdGettingStarted_Click"}, {oHelp, lCol4, lRow2, "cmdLocalHelp_Click"},
            {oHelp, lCol1, lRow3, "cmdKnownIssues_Click"}, {oHelp, lCol3, lRow3, "cmdRequestHelp_Click"},
            {oUtilities, lCol2, lRow2, "cmdRedistributables_Click"}}
        For lCase As Integer = 0 To aCases.GetUpperBound(0)
            Dim ex As Exception = Click(aCases(lCase, 0), aCases(lCase, 1), aCases(lCase, 2))
            Assert.IsType(Of Win32Exception)(ex)
            ' The leading dot and the trailing space pin the frame to exactly that method name, so
            ' a longer name containing it cannot match.
            Assert.Contains("." & aCases(lCase, 3) & " ", ex.StackTrace)
        Next
        g_lPL = E_PL.VC
        Dim oSolution As fSolution = Shown(New fSolution)
        ' The constructor removed all App Paths entries, so both lookups give "" and the VB6 and
        ' Access buttons still fail inside their own handlers.
        Assert.Equal("", g_GetVB6Path())
        Assert.Contains(".cmdVB6_Click ", Click(oSolution, lCol3, lRow2).StackTrace)
        Assert.Equal("", g_GetAccessPath())
        Assert.Contains(".cmdAccess_Click ", Click(oSolution, lCol1, lRow3).StackTrace)
        ' No click got as far as a program that writes the log.
        Assert.False(IO.File.Exists(mp_sTemp & "/stubs.log"))
    End Sub

    <Fact>
    Public Sub License_OpensTheEulaOfTheTypeInWordPad()
        Dim oMain As fMain = Shown(New fMain)
        ' The type is read at click time, not when the form was built, so switching it after Shown
        ' changes which EULA opens.
        g_lType = E_TYPE.ET_TRIAL
        Assert.Null(Click(oMain, lCol3, lRow1))
        ' StubLog waits until there is one line; each line holds the program's name followed by
        ' its arguments.
        Assert.Equal("Wordpad.exe " & mp_sStubs & "\AGVBN_EULA.rtf", StubLog(1)(0))
        g_lType = E_TYPE.ET_SOURCECODE
        Assert.Null(Click(oMain, lCol3, lRow1))
        ' The log keeps growing across clicks, so the second click's line is at index 1.
        Assert.Equal("Wordpad.exe " & mp_sStubs & "\AGVBN_SC_EULA.rtf", StubLog(2)(1))
    End Sub

    <Fact>
    Public Sub Solution_SetsPermissionsForWebSamples_ThenOpensTheSolutionInVisualStudio()
        g_lPL = E_PL.CSA
        Assert.Equal("", g_GetDevEnvPath())
        ' mp_GetAppPath trims the surrounding quotes, so a quoted value still gives a usable path.
        Register("devenv.exe", """" & mp_sStubs & "/devenv.exe""")
        Assert.Null(Click(Shown(New fMain), lCol2, lRow2))
        ' icacls comes first because g_SetPermissions waits for it to end; the quotes it puts
        ' around g_sPath are consumed by argument parsing, so the log shows the bare path.
        Assert.Equal({"icacls.exe " & mp_sStubs & " /grant *S-1-5-32-545:(OI)(CI)M /T", "devenv.exe " & mp_sStubs & "\AGCSA_SC.sln"}, StubLog(2))
    End Sub

    <Fact>
    Public Sub SolutionDialog_OpensEachSampleInItsProgram()
        g_lPL = E_PL.VC
        g_lType = E_TYPE.ET_TRIAL
        Register("devenv.exe", mp_sStubs & "/devenv.exe")
        Register("VB6.EXE", mp_sStubs & "/VB6.EXE")
        Register("MSACCESS.EXE", mp_sStubs & "/MSACCESS.EXE")
        Dim oSolution As fSolution = Shown(New fSolution)
        Assert.Null(Click(oSolution, lCol1, lRow2))
        ' The trial type picks the _TR solution.
        Assert.Equal("devenv.exe " & mp_sStubs & "\AGVC_TR.sln", StubLog(1)(0))
        Assert.Null(Click(oSolution, lCol3, lRow2))
        ' Opening the VB6 sample goes through the registered VB6.EXE path.
        Assert.Equal("VB6.EXE " & mp_sStubs & "\AGVCCONVB6\AGVCCONVB6.vbp", StubLog(2)(1))
        Assert.Null(Click(oSolution, lCol1, lRow3))
        ' Opening the Access sample goes through the registered MSACCESS.EXE path.
        Assert.Equal("MSACCESS.EXE " & mp_sStubs & "\AGVCCONACC2003\AGVCCONACC2003.mdb", StubLog(3)(2))
        g_lType = E_TYPE.ET_SOURCECODE
        Assert.Null(Click(oSolution, lCol1, lRow2))
        ' After switching to source code, the same button opens the _SC solution.
        Assert.Equal("devenv.exe " & mp_sStubs & "\AGVC_SC.sln", StubLog(4)(3))
    End Sub

    <Fact>
    Public Sub UtilitiesOfVc_RunRegsvr32UI_SetPermissionsAndWaitForThem()
        g_lPL = E_PL.VC
        Dim oUtilities As fUtilities = Shown(New fUtilities)
        Assert.Equal(Picture("AGCP.UtilitiesVC.png"), Pixel(oUtilities))
        ' In the VC edition column 3, row 1 runs regsvr32UI.exe with no arguments, hence the
        ' trailing space.
        Assert.Null(Click(oUtilities, lCol3, lRow1))
        Assert.Equal({"regsvr32UI.exe "}, StubLog(1))
        ' Column 3, row 3 runs g_SetPermissions, which waits for icacls.
        Assert.Null(Click(oUtilities, lCol3, lRow3))
        ' read at once: the click returns only when icacls has ended
        Assert.Equal("icacls.exe " & mp_sStubs & " /grant *S-1-5-32-545:(OI)(CI)M /T", IO.File.ReadAllLines(mp_sTemp & "/stubs.log")(1))
    End Sub

    <Fact>
    Public Sub Uninstall_WritesItsScriptInAscii_RunsIt_ThenExits()
        ' Mono runs no script without its run bit (shared/NOTES.md); the script keeps the one given here
        Dim sScript As String = mp_sTemp & "/CALLAREL/uninstall.cmd"
        ' The script must already exist so that writing it keeps the run bit set below.
        IO.Directory.CreateDirectory(mp_sTemp & "/CALLAREL")
        IO.File.WriteAllText(sScript, "")
        ' WaitForExit makes sure the bit is set before the click runs the script.
        Process.Start("chmod", "+x " & sScript).WaitForExit()
        Dim oUtilities As fUtilities = Shown(New fUtilities)
        Assert.Null(Click(oUtilities, lCol4, lRow2))
        ' One CRLF-ended line, written in ASCII.
        Assert.Equal("%windir%\system32\control.exe /name Microsoft.ProgramsAndFeatures" & vbCrLf, IO.File.ReadAllText(sScript, Text.Encoding.ASCII))
        ' After starting the script the dialog is disposed, not just hidden.
        Assert.True(oUtilities.IsDisposed)
    End Sub

    <Fact>
    Public Sub MailBodies_HoldTheSupportDetails()
        ' A trial edition shows "Trial" in the Type line.
        g_lType = E_TYPE.ET_TRIAL
        Dim sInfo As String = GetMailBody(E_MAILBODY.MB_SUPPORTINFO)
        Assert.StartsWith("Product line: VBN" & vbCrLf & "Version: 2.9.8" & vbCrLf & "Framework folder: NET40" & vbCrLf &
                          "Type: Trial" & vbCrLf & "Product folder: " & mp_sStubs & vbCrLf & "Windows: ", sInfo)
        ' Only Contains, since the Windows line differs by machine and sits between fixed lines.
        Assert.Contains(vbCrLf & ".NET: " & Environment.Version.ToString & vbCrLf, sInfo)
        ' The MB_DONOTDELETE body ends with the marker line followed by the full MB_SUPPORTINFO
        ' text.
        Assert.EndsWith(vbCrLf & "----- Please do not delete the text below -----" & vbCrLf & sInfo, GetMailBody(E_MAILBODY.MB_DONOTDELETE))
    End Sub

    <Fact>
    Public Sub Mail_HandsOnTheMessageForTheRecipient()
        Dim oMail As New MAPI
        oMail.AddRecipientTo("support@vendor.example")
        ' Uri.EscapeDataString turns spaces into %20, & into %26, CRLF into %0D%0A and ? into %3F,
        ' so the body cannot end the query early.
        Dim sLink As String = oMail.MailToLink("Bug Report - ActiveGanttVBN 2.9.8 NET40", "A & B" & vbCrLf & "?")
        Assert.Equal("mailto:support@vendor.example?subject=Bug%20Report%20-%20ActiveGanttVBN%202.9.8%20NET40&body=A%20%26%20B%0D%0A%3F", sLink)
    End Sub

    <Fact>
    Public Sub SystemInfo_WritesTheDetailsToANewFile_AndOpensItInNotepad()
        ' Deleting the folder first makes sure the click leaves exactly one text file to find.
        Dim oFolder As New IO.DirectoryInfo(mp_sTemp & "/CALLAREL")
        If oFolder.Exists Then oFolder.Delete(True)
        Assert.Null(Click(Shown(New fUtilities), lCol1, lRow2))
        Dim oFile As IO.FileInfo = Assert.Single(oFolder.GetFiles("*.txt"))
        ' The file name is 32 lowercase hex digits plus .txt.
        Assert.Matches("^[0-9a-f]{32}\.txt$", oFile.Name)
        Assert.Equal(vbCrLf & vbCrLf & "Send message to: support@vendor.example" & vbCrLf & vbCrLf &
                     "Subject: ActiveGanttVBN 2.9.8 NET40" & vbCrLf & vbCrLf & GetMailBody(E_MAILBODY.MB_SUPPORTINFO) & vbCrLf,
                     IO.File.ReadAllText(oFile.FullName))
        ' Only the program's name is checked, because the generated file name is not known in
        ' advance.
        Assert.StartsWith("Notepad.exe ", StubLog(1)(0))
    End Sub

    ''' <summary>
    ''' Version compares field by field as numbers, so 2.10.0 is newer than 2.9.8 although a string
    ''' comparison would rank it lower.
    ''' </summary>
    <Theory>
    <InlineData("2.10.0", "Version 2.10.0 is out. Open the download page?")>
    <InlineData("2.9.8", "Version 2.9.8 is the newest version.")>
    <InlineData("2.9.7", "Version 2.9.8 is the newest version.")>
    <InlineData(Nothing, "The check for a newer version failed: ")>
    Public Sub DownloadUpdates_ComparesTheServedVersion_AndSaysSo(ByVal sServed As String, ByVal sSaid As String)
        ' Nothing gives a port nobody listens on, so the download throws and the error message is
        ' shown.
        g_sUpdateURL = Serve(sServed)
        Dim sText As String = Nothing
        ' Reads the message text from a private field of the runtime's message box form, then
        ' presses No or OK, so no download page opens.
        WhenShown("MessageBoxForm", Sub(oBox)
                                        sText = oBox.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oBox)
                                        oBox.Controls.OfType(Of Button).First(Function(b) b.Text = "No" OrElse b.Text = "OK").PerformClick()
                                    End Sub)
        Dim oUtilities As fUtilities = Shown(New fUtilities)
        Assert.Null(Click(oUtilities, lCol1, lRow3))
        Assert.StartsWith(sSaid, sText)
        ' After the check, the frames are enabled again and the cursor is back to the default.
        Assert.True(oUtilities.mp_oCRF.Enabled)
        Assert.Equal(Cursors.Default, oUtilities.Cursor)
    End Sub

#Region "Helpers"
    Private Shared Function Shown(ByVal oForm As Form) As Form
        oForm.Show()
        ' DoEvents lets the form finish loading and painting before the test inspects it.
        Application.DoEvents()
        Return oForm
    End Function

    ''' <summary>
    ''' Runs act on the open form whose type has that name as soon as it shows: ShowDialog and
    ''' Application.Run hold the test until the form is closed. What act throws ends the test.
    ''' </summary>
    Private Shared Sub WhenShown(ByVal sType As String, ByVal act As Action(Of Form))
        ' A Windows Forms timer ticks on the UI thread, so it keeps firing while a modal loop
        ' holds the test.
        Dim oTimer As New Timer With {.Interval = 50}
        AddHandler oTimer.Tick, Sub()
                                    ' Requiring Visible skips forms that are loaded but not yet
                                    ' shown, or already hidden.
                                    Dim oForm As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = sType AndAlso f.Visible)
                                    If oForm IsNot Nothing Then
                                        ' Stopping first ensures act runs only once, even if it
                                        ' opens a modal form of its own.
                                        oTimer.Stop()
                                        act(oForm)
                                    End If
                                End Sub
        oTimer.Start()
    End Sub

    Private Shared Function At(ByVal lX As Long, ByVal lY As Long) As MouseEventArgs
        ' Adding 10 puts the point inside the button whose top-left corner is at the layout
        ' constants; MouseEventArgs takes Integer coordinates.
        Return New MouseEventArgs(MouseButtons.Left, 1, CInt(lX) + 10, CInt(lY) + 10, 0)
    End Function

    ''' <summary>Raises a mouse event as Windows delivers it; gives back what the handlers threw.</summary>
    Private Shared Function Raise(ByVal oForm As Form, ByVal sOn As String, ByVal oArgs As EventArgs) As Exception
        Try
            ' OnMouseMove, OnMouseLeave and OnMouseClick are protected members of Control; calling
            ' them raises the form's events as a real mouse message would.
            GetType(Control).GetMethod(sOn, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oForm, New Object() {oArgs})
            Return Nothing
        Catch ex As TargetInvocationException
            ' Reflection wraps whatever the handler threw, so the inner exception is returned.
            Return ex.InnerException
        End Try
    End Function

    Private Shared Function Click(ByVal oForm As Form, ByVal lX As Long, ByVal lY As Long) As Exception
        Return Raise(oForm, "OnMouseClick", At(lX, lY))
    End Function

    Private Shared Function Frames(ByVal oCRF As clsReversibleFrames) As Integer
        ' Counts the outlines held in the private list field.
        Return GetType(clsReversibleFrames).GetField("mp_aReversibleFrames", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oCRF).Count
    End Function

    Private Shared Function Picture(ByVal sResource As String) As Color
        ' Only the top-left pixel is compared, which is enough to tell the pictures apart.
        Return New Bitmap(GetType(fMain).Assembly.GetManifestResourceStream(sResource)).GetPixel(0, 0)
    End Function

    Private Shared Function Pixel(ByVal oForm As Form) As Color
        Return CType(oForm.BackgroundImage, Bitmap).GetPixel(0, 0)
    End Function

    Private Shared Sub RemoveAppPaths()
        For Each sExe As String In {"devenv.exe", "VB6.EXE", "MSACCESS.EXE"}
            ' Passing False means a missing key raises no error.
            Registry.LocalMachine.DeleteSubKeyTree(mp_sAppPaths & sExe, False)
        Next
    End Sub

    Private Shared Sub Register(ByVal sExe As String, ByVal sPath As String)
        ' The default value of the key is the path the lookups return.
        Registry.LocalMachine.CreateSubKey(mp_sAppPaths & sExe).SetValue("", sPath)
    End Sub

    ''' <summary>The lines the stand-ins wrote, once there are lCount of them.</summary>
    Private Function StubLog(ByVal lCount As Integer) As String()
        Dim sLog As String = mp_sTemp & "/stubs.log"
        Dim aLines As String() = {}
        ' Polls up to 50 times at 100 ms, about 5 seconds, then returns what it has, so a missing
        ' line fails the assert instead of hanging.
        For lTry As Integer = 1 To 50
            If IO.File.Exists(sLog) Then aLines = IO.File.ReadAllLines(sLog)
            If aLines.Length >= lCount Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return aLines
    End Function

    ''' <summary>Serves sVersion once at a new local address, or gives an address nobody listens on.</summary>
    Private Function Serve(ByVal sVersion As String) As String
        ' Port 0 lets the system choose a free port; stopping at once leaves that port free for
        ' HttpListener, or unused when sVersion is Nothing.
        Dim oPort As New Sockets.TcpListener(IPAddress.Loopback, 0)
        oPort.Start()
        Dim sURL As String = "http://localhost:" & CType(oPort.LocalEndpoint, IPEndPoint).Port & "/"
        oPort.Stop()
        If sVersion Is Nothing Then Return sURL
        mp_oListener = New HttpListener
        mp_oListener.Prefixes.Add(sURL)
        mp_oListener.Start()
        ' Only one request is accepted, since BeginGetContext is not called again.
        mp_oListener.BeginGetContext(Sub(oResult)
                                      Dim oResponse As HttpListenerResponse = mp_oListener.EndGetContext(oResult).Response
                                      ' The trailing CRLF tests that g_CheckForNewerVersion trims
                                      ' the text before parsing it.
                                      Dim aBody As Byte() = Text.Encoding.ASCII.GetBytes(sVersion & vbCrLf)
                                      oResponse.ContentLength64 = aBody.Length
                                      oResponse.OutputStream.Write(aBody, 0, aBody.Length)
                                      oResponse.Close()
                                  End Sub, Nothing)
        Return sURL
    End Function
#End Region

End Class
