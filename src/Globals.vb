''' <summary>
''' The edition, the button layout and the helpers that the forms share, and the start.
''' </summary>
Module Globals

    Public Enum E_MOUSEACTIONS
        MA_HOVER
        MA_CLICK
    End Enum

    'Product lines; the member names go into file names, URLs and resource names
    Public Enum E_PL
        VBN
        VBA
        VBW
        VBE
        CSN
        CSA
        CSW
        CSE
        VC
    End Enum

    'Framework folders; the member names go into the resource names
    Public Enum E_DIR
        NET40
        NET45
    End Enum

    Public Enum E_TYPE
        ET_TRIAL
        ET_SOURCECODE
    End Enum

    Public Enum E_MAILBODY
        MB_DONOTDELETE
        MB_SUPPORTINFO
    End Enum

    'The edition, read from App.config at the start
    Friend g_sVersion As String = "2.9.8"
    Friend g_lPL As E_PL
    Friend g_lDir As E_DIR
    Friend g_lType As E_TYPE
    Friend g_sPath As String 'The product folder: the folder the program runs from
    Friend g_sUpdateURL As String 'A page holding the newest version number

    Private Const mp_sDownloadURL As String = "http://www.vendor.example/Download.aspx"

    'Button layout in the 520 x 400 client area: four columns and three rows,
    'row 1 beside the type and version labels
    Friend Const lCol1 As Long = 20
    Friend Const lCol2 As Long = 145
    Friend Const lCol3 As Long = 270
    Friend Const lCol4 As Long = 395
    Friend Const lRow1 As Long = 100
    Friend Const lRow2 As Long = 200
    Friend Const lRow3 As Long = 300
    Friend Const lNormalWidth As Long = 110
    Friend Const lNormalHeight As Long = 80
    Friend Const lRectangleWidth As Long = lCol3 - lCol2 + lNormalWidth 'spans two columns

    Sub Main()
        With System.Configuration.ConfigurationManager.AppSettings
            g_lPL = [Enum].Parse(GetType(E_PL), .Item("PL"))
            g_lDir = [Enum].Parse(GetType(E_DIR), .Item("Dir"))
            g_lType = [Enum].Parse(GetType(E_TYPE), .Item("Type"))
            g_sUpdateURL = .Item("UpdateURL")
        End With
        g_sPath = Application.StartupPath
        Application.Run(New fMain)
    End Sub

    Friend Function g_GetType() As String
        If g_lType = E_TYPE.ET_TRIAL Then
            Return "Trial"
        End If
        Return "Source Code"
    End Function

    ''' <summary>
    ''' Starts a program, in the given working folder if there is one, and waits for its end if asked.
    ''' </summary>
    Friend Sub g_RunProgram(ByVal sProgram As String, ByVal sArguments As String, ByVal sWorkingFolder As String, ByVal bWait As Boolean)
        Dim oStartInfo As New ProcessStartInfo(sProgram, sArguments)
        If sWorkingFolder.Length > 0 Then
            oStartInfo.WorkingDirectory = sWorkingFolder
        End If
        Dim oProcess As Process = Process.Start(oStartInfo)
        If bWait And oProcess IsNot Nothing Then
            oProcess.WaitForExit()
        End If
    End Sub

    ''' <summary>
    ''' The full path of a program as Windows registers it under App Paths, or "" when it is not installed.
    ''' </summary>
    Private Function mp_GetAppPath(ByVal sExe As String) As String
        Dim oPath As Object = Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\" & sExe, "", "")
        If oPath Is Nothing Then
            Return ""
        End If
        Return CStr(oPath).Trim(""""c)
    End Function

    Friend Function g_GetDevEnvPath() As String
        Return mp_GetAppPath("devenv.exe")
    End Function

    Friend Function g_GetVB6Path() As String
        Return mp_GetAppPath("VB6.EXE")
    End Function

    Friend Function g_GetAccessPath() As String
        Return mp_GetAppPath("MSACCESS.EXE")
    End Function

    ''' <summary>
    ''' Gives the computer's users (by the well-known SID of BUILTIN\Users) modify rights on the
    ''' product folder, as the web samples need, and waits for icacls to finish.
    ''' </summary>
    Friend Sub g_SetPermissions()
        g_RunProgram("icacls.exe", """" & g_sPath & """ /grant *S-1-5-32-545:(OI)(CI)M /T", "", True)
    End Sub

    Friend Sub g_WriteFile(ByVal sPath As String, ByVal sText As String, ByVal oEncoding As System.Text.Encoding)
        If oEncoding Is Nothing Then
            System.IO.File.WriteAllText(sPath, sText)
        Else
            System.IO.File.WriteAllText(sPath, sText, oEncoding)
        End If
    End Sub

    ''' <summary>
    ''' The support details, alone (MB_SUPPORTINFO) or below room for the user's own text (MB_DONOTDELETE).
    ''' </summary>
    Friend Function GetMailBody(ByVal lMailBody As E_MAILBODY) As String
        Dim sInfo As String = "Product line: " & g_lPL.ToString & vbCrLf & _
            "Version: " & g_sVersion & vbCrLf & _
            "Framework folder: " & g_lDir.ToString & vbCrLf & _
            "Type: " & g_GetType() & vbCrLf & _
            "Product folder: " & g_sPath & vbCrLf & _
            "Windows: " & Environment.OSVersion.VersionString & vbCrLf & _
            ".NET: " & Environment.Version.ToString & vbCrLf
        If lMailBody = E_MAILBODY.MB_SUPPORTINFO Then
            Return sInfo
        End If
        Return "Please describe the problem here:" & vbCrLf & vbCrLf & vbCrLf & vbCrLf & _
            "----- Please do not delete the text below -----" & vbCrLf & sInfo
    End Function

    ''' <summary>
    ''' Fetches the newest version number from g_sUpdateURL and tells the user whether it is newer than this one.
    ''' </summary>
    Friend Sub g_CheckForNewerVersion()
        Dim oNewest As Version
        Try
            Using oClient As New System.Net.WebClient
                oNewest = New Version(oClient.DownloadString(g_sUpdateURL).Trim())
            End Using
        Catch ex As Exception
            MessageBox.Show("The check for a newer version failed: " & ex.Message, "Download Updates", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        If oNewest > New Version(g_sVersion) Then
            If MessageBox.Show("Version " & oNewest.ToString & " is out. Open the download page?", "Download Updates", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                Process.Start(mp_sDownloadURL)
            End If
        Else
            MessageBox.Show("Version " & g_sVersion & " is the newest version.", "Download Updates", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

End Module
