''' <summary>
''' Checks that setting the system non-Unicode language to Hebrew stores the expected language, code
''' page and locale values under the machine's Nls registry keys. It copies a registry directory to
''' a temporary folder and points MONO_REGISTRY_PATH at that copy. It then calls the method on an
''' unconstructed form and reads each value back.
''' </summary>
Public Class Form1Tests

    <Fact()> _
    Public Sub SetSystemNonUnicodeLanguageWritesHebrewToNls()
        ' A fresh copy of the stand-in registry, so that neither the machine's nor the tracked files are written.
        Dim registryCopy As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.IO.Path.GetRandomFileName())
        Microsoft.VisualBasic.FileIO.FileSystem.CopyDirectory(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "registry"), registryCopy)
        ' This is set before any registry access, so the write and the later reads both use the
        ' copy.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", registryCopy)

        ' The constructor runs the whole installation and ends the process.
        Dim installer As Form1 = CType(System.Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(Form1)), Form1)
        installer.SetSystemNonUnicodeLanguage(System.Globalization.CultureInfo.GetCultureInfo("he-IL"))

        Dim nls As String = "SYSTEM\CurrentControlSet\Control\Nls\"
        Dim myReg As Microsoft.Win32.RegistryKey
        myReg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(nls + "Language\")
        ' Values are compared as strings, so case and leading zeros must match exactly.
        Assert.Equal("040d", CStr(myReg.GetValue("Default")))
        myReg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(nls + "CodePage\")
        Assert.Equal("1255", CStr(myReg.GetValue("ACP")))
        Assert.Equal("10005", CStr(myReg.GetValue("MACCP")))
        Assert.Equal("862", CStr(myReg.GetValue("OEMCP")))
        myReg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(nls + "Locale\")
        ' An empty name reads the key's default, unnamed value.
        Assert.Equal("0000040d", CStr(myReg.GetValue("")))
    End Sub

End Class
