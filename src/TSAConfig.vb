Imports Microsoft.Win32

Public Class TSAConfig
    ''' <summary>
    ''' Raw UseCertfromStore value read at load. Only the exact string "0" unchecks tsa1, so a
    ''' missing value or a failed read leaves "" and the box checked.
    ''' </summary>
    Dim UseCertfromStore As String = ""
    Dim PFXFile As String = ""
    ''' <summary>
    ''' Folder of the last chosen PFX, kept with its trailing backslash. It is the file dialog's
    ''' start folder and is mirrored in My.Settings.LastPFXPath.
    ''' </summary>
    Dim LastPFXPath As String = ""
    ''' <summary>
    ''' Re-entry guard shared by the change handlers. While it is True, a handler that rewrites its
    ''' own control's text does not write the registry a second time from the nested event. Button2
    ''' also holds it while it sets defaults.
    ''' </summary>
    Dim LockChanged As Boolean = False
    Private ToolTip As New System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Cached licence count shared by Button4_Click and the Licenses property. Licenses can lower
    ''' it when the licensing object reports a smaller count.
    ''' </summary>
    Dim LicenseCount As Integer = 0

    ''' <summary>
    ''' True only while TSAConfig_Load runs. Button4_Click skips its polling loop while it is set.
    ''' </summary>
    Private StartingUP As Boolean = False

    Private Sub TSAConfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        Dim PFXFilename As String = ""
        Dim tmpval As String = ""
        Dim TSAKey As RegistryKey = Nothing

        StartingUP = True
        TextBox1.Text = ""
        license.Text = ""

        ' Each panel is stretched to cover its whole tab page, pages 0 to 2 in order.
        Panel1.Top = 0
        Panel1.Left = 0
        Panel1.Height = TabControl1.TabPages(0).Height
        Panel1.Width = TabControl1.TabPages(0).Width

        Panel2.Top = 0
        Panel2.Left = 0
        Panel2.Height = TabControl1.TabPages(1).Height
        Panel2.Width = TabControl1.TabPages(1).Width

        Panel3.Top = 0
        Panel3.Left = 0
        Panel3.Height = TabControl1.TabPages(2).Height
        Panel3.Width = TabControl1.TabPages(2).Width

        ' Captions are replaced in place by Translate of their designer text.
        Button1.Text = Translate(Button1.Text)
        Button2.Text = Translate(Button2.Text)
        Button3.Text = Translate(Button3.Text)
        Button4.Text = Translate(Button4.Text)
        Button5.Text = Translate(Button5.Text)

        Label1.Text = Translate(Label1.Text)
        Label2.Text = Translate(Label2.Text)
        Label3.Text = Translate(Label3.Text)

        TabPage1.Text = Translate(TabPage1.Text)
        TabPage2.Text = Translate(TabPage2.Text)
        TabPage3.Text = Translate(TabPage3.Text)

        tsa1.Text = Translate(tsa1.Text)
        Me.Text = Translate(Me.Text)


        localhostonly.Text = Translate(localhostonly.Text)

        ToolTip.SetToolTip(license, Translate("Please paste license key here"))
        ToolTip.SetToolTip(localhostonly, Translate("Allow connection only from localhost"))

        ' OpenSubKey returns Nothing for a missing key, so GetValue fails and Resume Next skips
        ' the assignment. UseCertfromStore then stays "" and TextBox1 stays empty. The writable
        ' open below fails the same way without write access. Each key is closed after its read.
        TSAKey = Registry.LocalMachine.OpenSubKey("Software\Selravio\TSA", False)
        UseCertfromStore = TSAKey.GetValue("UseCertfromStore")
        TSAKey.Close()
        TSAKey = Registry.LocalMachine.OpenSubKey("Software\Selravio\TSA", True)
        TextBox1.Text = TSAKey.GetValue("PFX_Path")
        TSAKey.Close()

        If TextBox1.Text <> "" Then
            If System.IO.File.Exists(TextBox1.Text) Then
                ' Splits off the file name to keep the folder. For example, "C:\certs\tsa.pfx"
                ' gives "tsa.pfx", and Left(16 - 7 = 9) gives "C:\certs\".
                PFXFilename = Split(TextBox1.Text, "\")(UBound(Split(TextBox1.Text, "\")))
                LastPFXPath = Strings.Left(TextBox1.Text, Len(TextBox1.Text) - Len(PFXFilename))
                My.Settings.LastPFXPath = LastPFXPath
                My.Settings.Save()
            End If
        End If

        ' Setting Checked to True raises CheckedChanged, which writes 1 back and disables Button1.
        ' False matches the designer default, so no event fires and Button1 stays enabled.
        If UseCertfromStore = "0" Then
            tsa1.Checked = False
        Else
            tsa1.Checked = True
        End If

        tsa1.Capture = Translate(tsa1.Capture)
        Button1.Capture = Translate(Button1.Capture)
        Me.Capture = Translate(Me.Capture)

        If My.Settings.LastPFXPath <> "" Then
            If System.IO.Directory.Exists(My.Settings.LastPFXPath) Then
                LastPFXPath = My.Settings.LastPFXPath
            End If
        End If

        ' Assigning port.Text here already raises port_TextChanged, which rewrites and stores the
        ' value, so the checks below see the handler's result. For example, " 0443" ends as "443".
        port.Text = Trim(RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "Port"))
        Err.Clear()
        ' CInt rejects non-numeric text. Resume Next skips the assignment, and the error number
        ' sends the box to the 8081 default, which is written back as an Integer.
        port.Text = CInt(port.Text)
        If Err.Number <> 0 Then port.Text = ""
        If port.Text = "" Then
            port.Text = "8081"
            RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "Port") = CInt(port.Text)
        End If

        ' Registry backslashes are shown as forward slashes. The assignment raises
        ' virtual_TextChanged, which turns them back into backslashes and stores that, so "/app"
        ' ends as "\app".
        virtual.Text = Trim(Replace(RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "VirtualPath"), "\", "/"))
        If virtual.Text = "" Then
            virtual.Text = "/"
            RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "VirtualPath") = virtual.Text
        End If

        ' An empty RootPath falls back to the first non-empty INSTALLDIR under the WebServer, TSA,
        ' PDF and CSP keys, with "web" appended. For example, "C:\App" becomes "C:\App\web", which
        ' is stored as the new RootPath.
        root.Text = Trim(Replace(RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "RootPath"), "/", "\"))

        If root.Text = "" Then
            If root.Text = "" Then root.Text = Trim(Replace(RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "INSTALLDIR"), "/", "\"))
            If root.Text = "" Then root.Text = Trim(Replace(RegistryValueHKLM_and_HKCU("Software\Selravio\TSA", "INSTALLDIR"), "/", "\"))
            If root.Text = "" Then root.Text = Trim(Replace(RegistryValueHKLM_and_HKCU("Software\Selravio\PDF", "INSTALLDIR"), "/", "\"))
            If root.Text = "" Then root.Text = Trim(Replace(RegistryValueHKLM_and_HKCU("Software\Selravio\CSP", "INSTALLDIR"), "/", "\"))
            If root.Text <> "" Then
                If Strings.Right(root.Text, 1) <> "\" Then root.Text &= "\"
                root.Text &= "web"
                RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "RootPath") = root.Text
            End If
        End If

        Err.Clear()
        ' A value CInt cannot convert raises an error and is reset to 0. A converted value other
        ' than 0 or 1, such as 2, is also reset to 0 and the box is unchecked.
        tmpval = Trim(CInt(RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "LocalHostOnly")))
        If Err.Number <> 0 Then
            tmpval = "0"
            RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "LocalHostOnly") = 0
            localhostonly.Checked = False
        Else
            If tmpval = "0" Then
                localhostonly.Checked = False
            ElseIf tmpval = "1" Then
                localhostonly.Checked = True
            Else
                tmpval = "0"
                RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "LocalHostOnly") = 0
                localhostonly.Checked = False
            End If
        End If

        SetLicenseCount()

        StartingUP = False

        Err.Clear()
    End Sub

    ''' <summary>
    ''' Stores the store-lookup choice as 1 or 0. It disables the PFX button while the store is
    ''' used, so a file can only be picked with the box cleared.
    ''' </summary>
    Private Sub tsa1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next

        If tsa1.Checked = True Then
            RegistryValueHKLM_and_HKCU("Software\Selravio\TSA", "UseCertfromStore") = 1
            Button1.Enabled = False
        Else
            RegistryValueHKLM_and_HKCU("Software\Selravio\TSA", "UseCertfromStore") = 0
            Button1.Enabled = True
        End If
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Wrappers ending in _1 carry the Handles clause and only forward to the method that holds the
    ''' logic, clearing Err afterwards.
    ''' </summary>
    Private Sub tsa1_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsa1.CheckedChanged
        On Error Resume Next

        tsa1_CheckedChanged(sender, e)
        Err.Clear()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next

        Dim PFXFilename As String = ""
        Dim certserial As String = ""

        ' FileName is preset to the pattern so the dialog opens filtered to PFX files, starting in
        ' LastPFXPath when one is known.
        OpenFileDialog1.FileName = "*.pfx"
        OpenFileDialog1.Filter = Translate("Certificate File: ") & " (*.pfx)|*.pfx"
        If LastPFXPath <> "" Then
            OpenFileDialog1.InitialDirectory = LastPFXPath
        End If
        OpenFileDialog1.DefaultExt = "pfx"
        OpenFileDialog1.ShowDialog()
        PFXFile = OpenFileDialog1.FileName

        ' A cancelled dialog or a path that no longer exists leaves PFXFile as "". The else branch
        ' below then writes UseCertfromStore as 1 and checks tsa1 to match.
        If PFXFile <> "" Then
            If System.IO.File.Exists(PFXFile) Then
                PFXFilename = Split(PFXFile, "\")(UBound(Split(PFXFile, "\")))
                LastPFXPath = Strings.Left(PFXFile, Len(PFXFile) - Len(PFXFilename))
                My.Settings.LastPFXPath = LastPFXPath
                My.Settings.Save()
            Else
                PFXFile = ""
            End If
        End If

        ' A usable file turns store lookup off, stores the path and its serial, and clears
        ' PFX_Checksum and PFX_Password. The serial comes from PFXSerial called with an empty
        ' second argument. If that call fails, Resume Next leaves certserial as "", which is still
        ' written.
        If System.IO.File.Exists(PFXFile) Then
            TextBox1.Text = PFXFile
            RegistryValueHKLM_and_HKCU("Software\Selravio\TSA", "UseCertfromStore") = 0
            tsa1.Checked = False
            certserial = SelravioDotNET_COM.DotNetFunctions.PFXSerial(PFXFile, "")
            RegistryValueHKLM_and_HKCU("Software\Selravio\TSA", "PFX_Path") = PFXFile
            RegistryValueHKLM_and_HKCU("Software\Selravio\TSA", "PFX_Checksum") = ""
            RegistryValueHKLM_and_HKCU("Software\Selravio\TSA", "PFX_Password") = ""
            RegistryValueHKLM_and_HKCU("Software\Selravio\TSA", "PFX_Serial") = certserial
        Else
            RegistryValueHKLM_and_HKCU("Software\Selravio\TSA", "UseCertfromStore") = 1
            tsa1.Checked = True
        End If

        Err.Clear()
    End Sub
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next

        Button1_Click(sender, e)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Writes 1 or 0 to match the checkbox, unless another handler currently holds LockChanged.
    ''' </summary>
    Private Sub localhostonly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next

        If LockChanged = False Then
            LockChanged = True
            If localhostonly.Checked = True Then
                RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "LocalHostOnly") = 1
            Else
                RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "LocalHostOnly") = 0
            End If
            LockChanged = False
        End If
        Err.Clear()
    End Sub
    Private Sub localhostonly_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles localhostonly.CheckedChanged
        On Error Resume Next

        localhostonly_CheckedChanged(sender, e)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Runs on every keystroke. The text is normalised through CInt and saved, and empty, zero or
    ''' non-numeric text is replaced at once by 8081, so clearing the box to type a new port shows
    ''' 8081. The guard blocks the nested event raised by rewriting port.Text.
    ''' </summary>
    Private Sub port_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next

        If LockChanged = False Then
            LockChanged = True
            port.Text = CInt(port.Text)
            If Err.Number <> 0 Or Trim(port.Text) = "" Or Trim(port.Text) = "0" Then port.Text = "8081"
            RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "Port") = CInt(port.Text)
            LockChanged = False
        End If
        Err.Clear()
    End Sub
    Private Sub port_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles port.TextChanged
        On Error Resume Next

        port_TextChanged(sender, e)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' An emptied box is refilled at once from the same INSTALLDIR chain used at load. Forward
    ''' slashes become backslashes, and RootPath is always written trimmed, even as "" when the chain
    ''' finds nothing.
    ''' </summary>
    Private Sub root_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next

        If LockChanged = False Then
            LockChanged = True

            If root.Text = "" Then
                If root.Text = "" Then root.Text = Trim(Replace(RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "INSTALLDIR"), "/", "\"))
                If root.Text = "" Then root.Text = Trim(Replace(RegistryValueHKLM_and_HKCU("Software\Selravio\TSA", "INSTALLDIR"), "/", "\"))
                If root.Text = "" Then root.Text = Trim(Replace(RegistryValueHKLM_and_HKCU("Software\Selravio\PDF", "INSTALLDIR"), "/", "\"))
                If root.Text = "" Then root.Text = Trim(Replace(RegistryValueHKLM_and_HKCU("Software\Selravio\CSP", "INSTALLDIR"), "/", "\"))
                If root.Text <> "" Then
                    If Strings.Right(root.Text, 1) <> "\" Then root.Text &= "\"
                    root.Text &= "web"
                    RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "RootPath") = root.Text
                End If
            End If

            root.Text = Replace(root.Text, "/", "\")

            RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "RootPath") = Trim(root.Text)
            LockChanged = False
        End If
        Err.Clear()
    End Sub
    Private Sub root_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles root.TextChanged
        On Error Resume Next

        root_TextChanged(sender, e)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Whitespace-only text is reset to "/" outside the guard. The nested event from that reset
    ''' converts it to "\", so the box and registry end as "\". Otherwise forward slashes become
    ''' backslashes and the trimmed text is saved, so "/app/x" is stored as "\app\x".
    ''' </summary>
    Private Sub virtual_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next

        If Trim(Replace(virtual.Text, "/", "\")) = "" Then
            virtual.Text = "/"
            RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "VirtualPath") = virtual.Text
        End If

        If LockChanged = False And Trim(Replace(virtual.Text, "/", "\")) <> "" Then
            LockChanged = True
            virtual.Text = Replace(virtual.Text, "/", "\")
            RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "VirtualPath") = Trim(virtual.Text)
            LockChanged = False
        End If
        Err.Clear()
    End Sub
    Private Sub virtual_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles virtual.TextChanged
        On Error Resume Next

        virtual_TextChanged(sender, e)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Restores defaults with LockChanged held, so the TextChanged handlers do nothing and each
    ''' value is written here once. Unlike typed input, virtual stays "/". If no INSTALLDIR is
    ''' found, the root box is left empty and the stored RootPath is not changed.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next

        LockChanged = True

        root.Text = Trim(Replace(RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "INSTALLDIR"), "/", "\"))
        If root.Text = "" Then root.Text = Trim(Replace(RegistryValueHKLM_and_HKCU("Software\Selravio\TSA", "INSTALLDIR"), "/", "\"))
        If root.Text = "" Then root.Text = Trim(Replace(RegistryValueHKLM_and_HKCU("Software\Selravio\PDF", "INSTALLDIR"), "/", "\"))
        If root.Text = "" Then root.Text = Trim(Replace(RegistryValueHKLM_and_HKCU("Software\Selravio\CSP", "INSTALLDIR"), "/", "\"))
        If root.Text <> "" Then
            If Strings.Right(root.Text, 1) <> "\" Then root.Text &= "\"
            root.Text &= "web"
            RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "RootPath") = root.Text
        End If

        virtual.Text = "/"
        RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "VirtualPath") = virtual.Text

        port.Text = "8081"
        RegistryValueHKLM_and_HKCU("Software\Selravio\WebServer", "Port") = CInt(port.Text)

        LockChanged = False
        Err.Clear()
    End Sub
    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error Resume Next

        Button2_Click(sender, e)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Disabling the button during RestartService makes the Enabled check ignore repeat clicks
    ''' while the restart runs. This handler has no Resume Next, so an error from RestartService is
    ''' raised to the caller.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Err.Clear()
        If Button3.Enabled = True Then
            Cursor = Cursors.WaitCursor
            Button3.Enabled = False
            RestartService("SelravioWorkflowEngine")
            Button3.Enabled = True
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Saves the pasted key through several COM objects and restarts the service. It then refreshes
    ''' the title, polling briefly if no licence shows yet. The button and wait cursor are reset
    ''' only inside the non-empty branch.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        On Error Resume Next
        Dim TotalLicenses As Integer = 0
        Dim ocsp As Object = Nothing
        Dim x As Integer = 0

        ' Removes line feeds, carriage returns and spaces, so a key pasted as "AB CD" over two
        ' lines becomes "ABCDEF"; an empty result does nothing.
        license.Text = Trim(Replace(Replace(Replace(license.Text, vbLf, ""), vbCr, ""), " ", ""))

        If Trim(license.Text) <> "" And Button4.Enabled = True Then
            Button4.Enabled = False
            Cursor = Cursors.WaitCursor
            ' The key goes to SaveLicense on two separately created objects of the same class. It
            ' is then passed with "savelic" to a second COM class, whose TotalLicenses can raise
            ' LicenseCount.
            ocsp = CreateObject("aloahacsp.selravio_csp")
            ocsp.SaveLicense(license.Text)
            ocsp = Nothing

            ocsp = CreateObject("aloahacsp.selravio_csp")
            ocsp.SaveLicense(license.Text)
            ocsp = Nothing

            ocsp = CreateObject("SelravioCertinstaller.icache")
            ocsp.set_PIN("false", "showcsp")
            ocsp.set_PIN(license.Text, "savelic")
            ocsp.set_PIN("0", "autoregister")
            ocsp.set_PIN("1", "autoremove")
            TotalLicenses = ocsp.TotalLicenses
            If TotalLicenses > LicenseCount Then LicenseCount = TotalLicenses

            ocsp = Nothing

            ' DoEvents lets the form repaint before the UI thread sleeps about one second and
            ' restarts the service.
            Application.DoEvents()
            Threading.Thread.Sleep(999)
            RestartService("SelravioWorkflowEngine")

            ocsp = CreateObject("SelravioCertinstaller.icache")
            ocsp.set_PIN("false", "showcsp")
            ocsp = Nothing

            license.Text = ""

            ' If no licence is counted yet, polls up to five more times about one second apart,
            ' stopping once the count reaches 1. The worst case blocks the UI for about five extra
            ' seconds.
            SetLicenseCount()
            If LicenseCount < 1 And StartingUP = False Then
                For x = 1 To 5
                    If LicenseCount < 1 Then
                        Threading.Thread.Sleep(999)
                        SetLicenseCount()
                    Else
                        Exit For
                    End If
                Next
            End If

            Application.DoEvents()
            Cursor = Cursors.Default
            Button4.Enabled = True
        End If

        Err.Clear()
    End Sub
    ''' <summary>
    ''' Shows the count in the translated title while it is below 25, and "OK" from 25 up. For
    ''' example, 10 shows "Licenses: 10" and 30 shows "Licenses: OK".
    ''' </summary>
    Private Sub SetLicenseCount()
        On Error Resume Next
        Dim licenseTotal As Integer = 0

        licenseTotal = Licenses

        If licenseTotal < 25 Then
            Me.Text = Translate("Selravio TSA Config") & " " & Translate("Licenses:") & " " & licenseTotal
        Else
            Me.Text = Translate("Selravio TSA Config") & " " & Translate("Licenses:") & " " & "OK"
        End If

        Err.Clear()
    End Sub
    ''' <summary>
    ''' Combines HighestLicenseCount from one COM object, the cached LicenseCount and, when both are
    ''' below 1, TotalLicenses from a second COM class. The result is stored back into LicenseCount.
    ''' </summary>
    Private ReadOnly Property Licenses() As Integer
        Get
            On Error Resume Next
            Dim result As Integer = 0
            Dim objT As Object = CreateObject("SelravioLic.Licensing")

            Err.Clear()
            ' If objT was not created or HighestLicenseCount fails, Resume Next leaves result at 0
            ' and the cached LicenseCount is used below.
            result = objT.HighestLicenseCount
            If Err.Number = 0 Then
                If result > LicenseCount Then LicenseCount = result
                ' Assigning to the property name sets the Get's return value; the final assignment
                ' below overrides it.
                Licenses = result
                LicenseCount = result
            End If
            If LicenseCount > result Then result = LicenseCount
            If result > LicenseCount Then LicenseCount = result
            ' With no count yet, the second class is asked for TotalLicenses. Whatever is in the
            ' license box is passed with "savelic", and the box is empty on the calls from Load
            ' and Button4_Click.
            If LicenseCount < 1 Then
                Dim ocsp As Object = CreateObject("SelravioCertinstaller.icache")
                ocsp.set_PIN("false", "showcsp")
                result = ocsp.TotalLicenses
                ocsp.set_PIN(license.Text, "savelic")
                ocsp.set_PIN("0", "autoregister")
                ocsp.set_PIN("1", "autoremove")
                result = ocsp.TotalLicenses
                ocsp.set_PIN("false", "showcsp")
                ocsp = Nothing
            End If
            If result > LicenseCount Then LicenseCount = result
            If result > LicenseCount Then LicenseCount = result
            ' Returns LicenseCount, which is at least result here. For example,
            ' HighestLicenseCount 0 with TotalLicenses 3 returns 3.
            Licenses = LicenseCount
            objT = Nothing
            Err.Clear()
        End Get
    End Property

    ''' <summary>
    ''' Opens the server test through a COM object, only when its info value is above 0. The button
    ''' is disabled meanwhile so repeat clicks are ignored.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        On Error Resume Next
        Dim certsign As Object = Nothing

        If Button5.Enabled = True Then
            Button5.Enabled = False
            Err.Clear()
            certsign = CreateObject("aloahacsp.selravio_csp")
            ' When this condition itself fails, Resume Next continues into the Then block. The
            ' Err.Number test inside is what stops show_TSAConfig from running after a failed
            ' create or info read.
            If certsign.info > 0 Then
                If Err.Number = 0 Then
                    certsign.show_TSAConfig(True)
                End If
            End If
            certsign = Nothing
            Button5.Enabled = True
        End If
        Err.Clear()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub
End Class
