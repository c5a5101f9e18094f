' Drives the TSAConfig form through each of its jobs and checks what lands in the registry, in its
' captions, on standard output and in the calls made to "net". Every test runs on a fresh class
' instance, so the constructor and Dispose clear both hives around it. Tests run one at a time
' because they share the registry, Console.Out, PATH, the UI culture and My.Settings. Stored
' checks every write against both hives, matching RegistryValueHKLM_and_HKCU, so these tests need
' rights to write HKLM.
Imports Microsoft.Win32
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each job through the form as the program shows it. Every test starts and ends with no
''' Software\Selravio keys under HKLM and HKCU.
''' </summary>
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' Set only by ShowForm; it stays Nothing in a test that never shows the form, so Dispose
    ''' checks it first.
    ''' </summary>
    Private Form As TSAConfig

    Public Sub New()
        ClearRegistry()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Form IsNot Nothing Then Form.Dispose()
        ClearRegistry()
    End Sub

    Private Shared Sub ClearRegistry()
        ' Passing False makes a missing tree a no-op, so clearing an already clean registry does
        ' not throw.
        Registry.LocalMachine.DeleteSubKeyTree("Software\Selravio", False)
        Registry.CurrentUser.DeleteSubKeyTree("Software\Selravio", False)
    End Sub

    Private Shared Sub SetValue(ByVal hive As RegistryKey, ByVal key As String, ByVal name As String, ByVal value As Object)
        Using regkey As RegistryKey = hive.CreateSubKey("Software\Selravio\" & key)
            regkey.SetValue(name, value)
        End Using
    End Sub

    ''' <summary>The value under HKLM, after checking that HKCU holds the same.</summary>
    Private Shared Function Stored(ByVal key As String, ByVal name As String) As Object
        Dim machine As Object = Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Selravio\" & key, name, Nothing)
        ' Registry.GetValue gives Nothing for a missing key or name, so a value written to only
        ' one hive fails here.
        Assert.Equal(machine, Registry.GetValue("HKEY_CURRENT_USER\Software\Selravio\" & key, name, Nothing))
        Return machine
    End Function

    Private Sub ShowForm()
        Form = New TSAConfig
        Form.Show()
    End Sub

    ''' <summary>Runs the action and gives what it wrote to standard output.</summary>
    Private Shared Function Output(ByVal action As Action) As String
        Dim original As IO.TextWriter = Console.Out
        Dim writer As New IO.StringWriter
        Console.SetOut(writer)
        Try
            action()
        Finally
            ' Restored in Finally so a failing action cannot leave later tests writing into a dead
            ' StringWriter.
            Console.SetOut(original)
        End Try
        Return writer.ToString()
    End Function

    ''' <summary>Puts first on PATH a "net" that records its arguments, a line a call, in the file it gives.</summary>
    Private Shared Function RecordNetCalls() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "tsaconfig-net")
        Dim calls As String = IO.Path.Combine(folder, "calls")
        IO.Directory.CreateDirectory(folder)
        ' File.Delete does not throw for a missing file, and clearing the file means only this
        ' test's calls are read back.
        IO.File.Delete(calls)
        ' The shell script appends its arguments on one line, space-joined, so the quotes
        ' RestartService puts around the name are gone: "stop" plus "SelravioWorkflowEngine" is
        ' recorded as "stop SelravioWorkflowEngine".
        IO.File.WriteAllText(IO.Path.Combine(folder, "net"), "#!/bin/sh" & vbLf & "echo ""$@"" >> """ & calls & """" & vbLf)
        Process.Start("chmod", "+x " & IO.Path.Combine(folder, "net")).WaitForExit()
        ' Prepending the folder makes RestartService's "net" resolve to the script. The change
        ' lasts for the rest of the process.
        Environment.SetEnvironmentVariable("PATH", folder & IO.Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Return calls
    End Function

    <Fact>
    Public Sub Start_WritesMissingDefaultsAndShowsLicenceCount()
        ' With INSTALLDIR at C:\App, the expected RootPath default is that folder plus "\web".
        SetValue(Registry.LocalMachine, "TSA", "INSTALLDIR", "C:\App")
        ShowForm()
        Assert.Equal(8081, Stored("WebServer", "Port"))
        Assert.Equal("\", Stored("WebServer", "VirtualPath"))
        Assert.Equal("C:\App\web", Stored("WebServer", "RootPath"))
        Assert.Equal(0, Stored("WebServer", "LocalHostOnly"))
        Assert.EndsWith("Licenses: 0", Form.Text)
    End Sub

    <Fact>
    Public Sub Start_KeepsTheRememberedPfxFolderWithoutPfxPath()
        Dim folder As String = IO.Path.GetTempPath()
        My.Settings.LastPFXPath = folder
        ShowForm()
        Assert.Equal(folder, My.Settings.LastPFXPath)
        ' My.Settings is not cleared between tests, so the test empties it itself.
        My.Settings.LastPFXPath = ""
    End Sub

    <Fact>
    Public Sub Start_ReadsHklmFirstThenHkcu()
        SetValue(Registry.LocalMachine, "WebServer", "Port", 9000)
        SetValue(Registry.CurrentUser, "WebServer", "Port", 9001)
        SetValue(Registry.CurrentUser, "WebServer", "VirtualPath", "\app")
        ShowForm()
        ' HKLM's 9000 beats HKCU's 9001. VirtualPath exists only under HKCU, and Stored then finds
        ' it in both hives, so it was read from HKCU and written back to both.
        Assert.Equal("9000", Form.port.Text)
        Assert.Equal("\app", Stored("WebServer", "VirtualPath"))
    End Sub

    <Fact>
    Public Sub Captions_AreInTheUserLanguage()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
        ' Changing the thread's UI culture points Translate at Languages\de.txt. The previous
        ' culture is restored in Finally.
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("de-DE")
        Try
            ShowForm()
            Assert.Equal("Standardwerte setzen", Form.Button2.Text)
            Assert.Equal("Selravio TSA-Konfiguration Lizenzen: 0", Form.Text)
            ' A text with no line in the file comes back unchanged.
            Assert.Equal("No such text", Translate("No such text"))
        Finally
            Threading.Thread.CurrentThread.CurrentUICulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub StoreBox_StoresChoiceAndTogglesPfxButton()
        ShowForm()
        Form.tsa1.Checked = False
        Assert.Equal(0, Stored("TSA", "UseCertfromStore"))
        Assert.True(Form.Button1.Enabled)
        Form.tsa1.Checked = True
        Assert.Equal(1, Stored("TSA", "UseCertfromStore"))
        Assert.False(Form.Button1.Enabled)
    End Sub

    ''' <summary>
    ''' Clicks "Choose and use PFX" and answers the file dialog as a user would: the file name typed
    ''' in, then the button.
    ''' </summary>
    Private Sub ChoosePfx(ByVal fileName As String, ByVal answer As String)
        ' Clicking Button1 is not expected to return until the dialog closes, so the timer is what
        ' answers it.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                For Each dialog As Form In Application.OpenForms
                    ' The timer stops on the first form titled "Open", so the answer is given only
                    ' once.
                    If dialog.Text = "Open" Then
                        timer.Stop()
                        For Each control As Control In dialog.Controls
                            ' The file-name box is found by its "*.pfx" filter text and
                            ' overwritten with the path, as if the user had typed it.
                            If TypeOf control Is ComboBox AndAlso control.Text = "*.pfx" Then control.Text = fileName
                        Next
                        For Each control As Control In dialog.Controls
                            If TypeOf control Is Button AndAlso control.Text = answer Then CType(control, Button).PerformClick()
                        Next
                        ' Leaving the loop at once avoids walking on through Application.OpenForms
                        ' after the click has closed the dialog.
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        Form.Button1.PerformClick()
        timer.Dispose()
    End Sub

    <Fact>
    Public Sub ChooseAndUsePfx_StoresPfxOrTurnsStoreLookupOnWhenCancelled()
        Dim pfx As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "tsa.pfx")
        SetValue(Registry.LocalMachine, "TSA", "UseCertfromStore", 0)
        ' The password is seeded before the form opens. After a file is chosen, it is expected to
        ' read "".
        SetValue(Registry.LocalMachine, "TSA", "PFX_Password", "secret")
        ShowForm()
        ' A cancelled dialog turns store lookup on, in the box as in the registry.
        ChoosePfx(pfx, "Cancel")
        Assert.Equal(1, Stored("TSA", "UseCertfromStore"))
        Assert.True(Form.tsa1.Checked)
        ' Store lookup is unchecked again so that the Open answer can be seen to turn it back off.
        Form.tsa1.Checked = False
        ChoosePfx(pfx, "Open")
        Assert.Equal(pfx, Stored("TSA", "PFX_Path"))
        ' This is the serial number that data\tsa.pfx is expected to have, read through PFXSerial.
        Assert.Equal("1234ABCD", Stored("TSA", "PFX_Serial"))
        Assert.Equal("", Stored("TSA", "PFX_Checksum"))
        Assert.Equal("", Stored("TSA", "PFX_Password"))
        Assert.Equal(0, Stored("TSA", "UseCertfromStore"))
        Assert.False(Form.tsa1.Checked)
        Assert.Equal(pfx, Form.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub Port_IsNormalisedAndStored()
        ShowForm()
        ' Leading spaces and zeros are dropped, and the port is stored as the number 443, not as
        ' text.
        Form.port.Text = " 0443"
        Assert.Equal(443, Stored("WebServer", "Port"))
        ' Text that is not a number puts 8081 back in the box and in both hives.
        Form.port.Text = "abc"
        Assert.Equal("8081", Form.port.Text)
        Assert.Equal(8081, Stored("WebServer", "Port"))
    End Sub

    <Fact>
    Public Sub PhysicalFolder_StoredWithBackslashesAndRefilledWhenEmptied()
        SetValue(Registry.LocalMachine, "TSA", "INSTALLDIR", "C:\App")
        ShowForm()
        Form.root.Text = "D:/site"
        Assert.Equal("D:\site", Stored("WebServer", "RootPath"))
        ' Typed a key at a time, a space is kept.
        Form.root.Text = "D:\My "
        Form.root.Text &= "Site"
        Assert.Equal("D:\My Site", Stored("WebServer", "RootPath"))
        Form.root.Text = ""
        ' Emptying the box refills it with the INSTALLDIR-based default and stores that default
        ' too.
        Assert.Equal("C:\App\web", Form.root.Text)
        Assert.Equal("C:\App\web", Stored("WebServer", "RootPath"))
    End Sub

    <Fact>
    Public Sub VirtualFolder_IsStored()
        ShowForm()
        Form.virtual.Text = "/app/x"
        ' Forward slashes become backslashes, as with the physical folder.
        Assert.Equal("\app\x", Stored("WebServer", "VirtualPath"))
        Form.virtual.Text = "\my "
        Form.virtual.Text &= "app"
        Assert.Equal("\my app", Stored("WebServer", "VirtualPath"))
    End Sub

    <Fact>
    Public Sub LocalhostOnly_IsStored()
        ShowForm()
        Form.localhostonly.Checked = True
        Assert.Equal(1, Stored("WebServer", "LocalHostOnly"))
        Form.localhostonly.Checked = False
        Assert.Equal(0, Stored("WebServer", "LocalHostOnly"))
    End Sub

    <Fact>
    Public Sub SetDefaults_StoresDefaultWebServerSettings()
        SetValue(Registry.LocalMachine, "TSA", "INSTALLDIR", "C:\App")
        ShowForm()
        Form.port.Text = "9000"
        Form.virtual.Text = "/x"
        Form.root.Text = "D:\site"
        ' The tab holding the button is selected first, as a user would select it.
        Form.TabControl1.SelectedTab = Form.TabPage2
        Form.Button2.PerformClick()
        Assert.Equal("C:\App\web", Stored("WebServer", "RootPath"))
        ' Here the default virtual path is expected as "/". On first start it is expected as "\".
        Assert.Equal("/", Stored("WebServer", "VirtualPath"))
        Assert.Equal(8081, Stored("WebServer", "Port"))
    End Sub

    <Fact>
    Public Sub RestartService_StopsThenStarts()
        Dim calls As String = RecordNetCalls()
        ShowForm()
        Form.TabControl1.SelectedTab = Form.TabPage2
        Form.Button3.PerformClick()
        ' Exactly two calls are expected, stop first and then start, each naming the service.
        Assert.Equal({"stop SelravioWorkflowEngine", "start SelravioWorkflowEngine"}, IO.File.ReadAllLines(calls))
    End Sub

    <Fact>
    Public Sub SaveLicense_HandsOnCleanedKeyAndIsRefused()
        Dim calls As String = RecordNetCalls()
        ShowForm()
        Form.TabControl1.SelectedTab = Form.TabPage3
        ' Spaces and the CRLF must be stripped, so "AB CD" plus a line break plus "EF" reaches
        ' both licence calls as "ABCDEF".
        Form.license.Text = "AB CD" & vbCrLf & "EF"
        Dim said As String = Output(Sub() Form.Button4.PerformClick())
        Assert.Contains("SaveLicense(ABCDEF)", said)
        ' The cleaned key is also passed to set_PIN under the name "savelic".
        Assert.Contains("set_PIN(ABCDEF, savelic)", said)
        Assert.Equal("", Form.license.Text)
        ' Saving a key restarts the service the same way Button3 does.
        Assert.Equal({"stop SelravioWorkflowEngine", "start SelravioWorkflowEngine"}, IO.File.ReadAllLines(calls))
        ' The caption keeps showing 0 licences, since the key is refused and nothing is counted.
        Assert.EndsWith("Licenses: 0", Form.Text)
    End Sub

    <Fact>
    Public Sub TestTsaServer_OpensServerTest()
        ShowForm()
        Form.TabControl1.SelectedTab = Form.TabPage3
        Assert.Contains("show_TSAConfig(True)", Output(Sub() Form.Button5.PerformClick()))
    End Sub
End Class
