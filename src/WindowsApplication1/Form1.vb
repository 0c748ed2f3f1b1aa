Imports System.Security.AccessControl
Imports System.IO
Imports NetFwTypeLib

Namespace WindowsApplication1
Public Class Form1

    ''' <summary>
    ''' The constructor runs every install step and then End stops the process before the form is
    ''' shown. Each step has its own Try, so a failure is shown in a message box and the next step
    ''' still runs.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Dim apppath As String
        Try
            ' The first command-line argument is the base folder and must end in a backslash. With
            ' no arguments, Item(0) throws, and the Catch below reports it.
            apppath = My.Application.CommandLineArgs.Item(0)
            setRule(apppath + "SurfingInTimeManager\")
            setRule(apppath + "SurfingInTimeUsers\")

        Catch ex As Exception
            MsgBox("Arguments ProgramFilesFolder not found. " + ex.ToString + vbCrLf + "Continue installation.", MsgBoxStyle.Information)
        End Try

        Try

            ' The argument is read again because the earlier Try may have failed before apppath
            ' was assigned.
            apppath = My.Application.CommandLineArgs.Item(0)
            ' Each executable is registered in both the current and the standard profile, which
            ' takes two calls per program.
            setFireWall(apppath + "SurfingInTimeManager\ParentalControl.exe", "בקרת הורים", NET_FW_PROFILE_TYPE_.NET_FW_PROFILE_CURRENT)
            setFireWall(apppath + "SurfingInTimeManager\ParentalControl.exe", "בקרת הורים", NET_FW_PROFILE_TYPE_.NET_FW_PROFILE_STANDARD)
            setFireWall(apppath + "SurfingInTimeUsers\SurfingInTime.exe", "גולשים בזמן", NET_FW_PROFILE_TYPE_.NET_FW_PROFILE_CURRENT)
            setFireWall(apppath + "SurfingInTimeUsers\SurfingInTime.exe", "גולשים בזמן", NET_FW_PROFILE_TYPE_.NET_FW_PROFILE_STANDARD)
        Catch ex As Exception
            MsgBox("Exception setFireWall: " + ex.ToString + vbCrLf + "Continue installation.", MsgBoxStyle.Information)
        End Try

        Try
            SetSystemNonUnicodeLanguage(System.Globalization.CultureInfo.GetCultureInfo("he-IL"))
        Catch ex As Exception
            MsgBox("Exception SetSystemNonUnicodeLanguage: " + ex.ToString + vbCrLf + "Continue installation.", MsgBoxStyle.Information)
        End Try

        End
    End Sub

    ''' <summary>
    ''' Directory must end in a backslash. For example, "C:\P\SurfingInTimeUsers\" gives
    ''' GetDirectoryName "C:\P\SurfingInTimeUsers", which is the folder itself.
    ''' </summary>
    Public Sub setRule(ByVal Directory As String)
        Dim folderPath As String
        If My.Computer.FileSystem.DirectoryExists(Path.GetDirectoryName(Directory)) = True Then
            folderPath = Path.GetDirectoryName(Directory)
            ' CreateDirectory does nothing when the folder already exists, and the If has just
            ' checked that it does.
            My.Computer.FileSystem.CreateDirectory(Path.GetDirectoryName(Directory))
            Dim folderSecurity As DirectorySecurity = System.IO.Directory.GetAccessControl(Path.GetDirectoryName(folderPath), AccessControlSections.Access)
            ' A well-known SID names the built-in Users group without depending on the name the
            ' system is localised to.
            Dim id As New System.Security.Principal.SecurityIdentifier(System.Security.Principal.WellKnownSidType.BuiltinUsersSid, Nothing)

            ' This grants read, execute and read-permissions rights to Users. ContainerInherit and
            ' ObjectInherit pass the rule down to subfolders and files.
            Dim accessRule As New FileSystemAccessRule(id, FileSystemRights.ReadData Or FileSystemRights.ReadExtendedAttributes Or FileSystemRights.ExecuteFile Or FileSystemRights.ReadAttributes Or FileSystemRights.ReadPermissions Or FileSystemRights.Synchronize, InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit, PropagationFlags.None, AccessControlType.Allow)

            folderSecurity.AddAccessRule(accessRule)
            System.IO.Directory.SetAccessControl(folderPath, folderSecurity)
        Else
            MsgBox("Directory not Exists." + vbCrLf + "Continue installation.", MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' Each call creates a new authorized-application object from its ProgID, fills it in, and adds
    ''' it to the chosen profile's list.
    ''' </summary>
    Private Sub setFireWall(ByVal AppPath As String, ByVal AppName As String, ByVal ProfileType As NET_FW_PROFILE_TYPE_)

        Dim fwApp As NetFwTypeLib.INetFwAuthorizedApplication
        fwApp = CType(Activator.CreateInstance(Type.GetTypeFromProgID("HnetCfg.FwAuthorizedApplication")), NetFwTypeLib.INetFwAuthorizedApplication)

        fwApp.Name = AppName
        fwApp.ProcessImageFileName = AppPath
        fwApp.Enabled = True

        Dim fwMgr As NetFwTypeLib.INetFwMgr = CType(Activator.CreateInstance(Type.GetTypeFromProgID("HnetCfg.FwMgr")), NetFwTypeLib.INetFwMgr)
        ' Add the application to the collection.
        fwMgr.LocalPolicy.GetProfileByType(ProfileType).AuthorizedApplications.Add(fwApp)
    End Sub

    Public Sub SetSystemNonUnicodeLanguage(ByVal info As System.Globalization.CultureInfo)
        ' This function requires administrative rights
        ' info parameter examples:
        ' System.Globalization.CultureInfo.GetCultureInfo("ar-SA") for "Arabic"
        ' System.Globalization.CultureInfo.GetCultureInfo("he-IL") for "Hebrew"
        ' System.Globalization.CultureInfo.GetCultureInfo("ru-RU") for "Cyrillic"
        Dim subkeyName As String
        subkeyName = "SYSTEM\CurrentControlSet\Control\Nls\Language\"

        Dim myReg As Microsoft.Win32.RegistryKey
        ' OpenSubKey returns Nothing when the key is missing. SetValue would then throw a
        ' NullReferenceException, which the constructor's Catch reports.
        myReg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(subkeyName, True)
        ' The LCID is written as four lowercase hex digits. For he-IL the LCID is 1037, which
        ' gives "040d".
        myReg.SetValue("Default", info.LCID.ToString("x4"))
        myReg.Close()

        subkeyName = "SYSTEM\CurrentControlSet\Control\Nls\CodePage\"
        myReg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(subkeyName, True)
        ' The code pages are stored as decimal strings, one value each for the ANSI, Mac and OEM
        ' pages.
        myReg.SetValue("ACP", info.TextInfo.ANSICodePage.ToString)
        myReg.SetValue("MACCP", info.TextInfo.MacCodePage.ToString)
        myReg.SetValue("OEMCP", info.TextInfo.OEMCodePage.ToString)
        myReg.Close()

        subkeyName = "SYSTEM\CurrentControlSet\Control\Nls\Locale\"
        myReg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(subkeyName, True)
        ' An empty value name writes the key's default value. The x8 format pads the LCID to eight
        ' digits, giving "0000040d" for he-IL.
        myReg.SetValue("", info.LCID.ToString("x8"))
        myReg.Close()

    End Sub


End Class
End Namespace
