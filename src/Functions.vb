Imports Microsoft.Win32

''' <summary>
''' Helpers of the form: registry values kept under HKLM and HKCU, captions in the user's language
''' and the restart of a Windows service.
''' </summary>
Module Functions

    ''' <summary>
    ''' Reads the value under HKLM\Key, else the one under HKCU\Key, else "". Writes the value under
    ''' both, keeping its kind (an Integer is stored as a number, a String as a string). A failed
    ''' HKLM write, as without administrator rights, still writes HKCU.
    ''' </summary>
    Public Property RegistryValueHKLM_and_HKCU(ByVal Key As String, ByVal Name As String) As Object
        Get
            For Each hive As RegistryKey In New RegistryKey() {Registry.LocalMachine, Registry.CurrentUser}
                Using regkey As RegistryKey = hive.OpenSubKey(Key, False)
                    If regkey IsNot Nothing AndAlso regkey.GetValue(Name) IsNot Nothing Then Return regkey.GetValue(Name)
                End Using
            Next
            Return ""
        End Get
        Set(ByVal value As Object)
            Try
                Using regkey As RegistryKey = Registry.LocalMachine.CreateSubKey(Key)
                    regkey.SetValue(Name, value)
                End Using
            Catch
            End Try
            Using regkey As RegistryKey = Registry.CurrentUser.CreateSubKey(Key)
                regkey.SetValue(Name, value)
            End Using
        End Set
    End Property

    ''' <summary>
    ''' Gives Text in the language of the current UI culture, from Languages\xx.txt beside the
    ''' program: one "English text", tab, "translated text" a line. Without a file for the language
    ''' or a line for the text, Text comes back unchanged.
    ''' </summary>
    Public Function Translate(ByVal Text As String) As String
        Dim file As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Languages", Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName & ".txt")
        If IO.File.Exists(file) Then
            For Each line As String In IO.File.ReadAllLines(file)
                Dim pair() As String = Split(line, vbTab)
                If pair(0) = Text And UBound(pair) = 1 Then Return pair(1)
            Next
        End If
        Return Text
    End Function

    ''' <summary>
    ''' Restarts a Windows service with "net stop" and then "net start", each waited for, with no
    ''' window. An error starting the command is raised to the caller.
    ''' </summary>
    Public Sub RestartService(ByVal ServiceName As String)
        For Each command As String In New String() {"stop", "start"}
            Dim info As New ProcessStartInfo("net", command & " """ & ServiceName & """")
            info.UseShellExecute = False
            info.CreateNoWindow = True
            Process.Start(info).WaitForExit()
        Next
    End Sub
End Module
