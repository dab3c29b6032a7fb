Option Compare Text
Imports Microsoft.Win32
Imports System.Runtime.Remoting.Channels.Ipc
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting
Imports System.Collections
Imports System.Security.Principal

Namespace My
    Partial Friend Class MyApplication

        ''' <summary>
        ''' The channel registered at startup. RegisterChannel fills it through its ByRef parameter
        ''' and UnRegisterChannel sets it back to Nothing at shutdown, so it stays Nothing if
        ''' registration failed.
        ''' </summary>
        Dim channel As IpcChannel

        ''' <summary>
        ''' A failure in the IPC registration only shows the error, and startup goes on. Any failure
        ''' in ApplicationStartup falls to the outer Catch, which shows a message box and ends the
        ''' process with End.
        ''' </summary>
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup

            Try
                ClsApplicationProcedure.ApplicationStartup()
                Try
                    ' create an IpcChannel
                    RegisterChannel(channel, "BellaTro_Client")
                    ' register this object for remote access
                    RemotingConfiguration.RegisterWellKnownServiceType(GetType(BellaTroIPC.clsIPCmessage), "clsIPCmessage", WellKnownObjectMode.Singleton)
                Catch ex As Exception
                    ClsApplicationProcedure.ShowError(ex)
                End Try
            Catch fex As Exception
                ' Only a missing file whose name is ZipName gets the translated fixed message.
                ' Every other startup error shows its own message text.
                If TypeOf fex Is System.IO.FileNotFoundException AndAlso _
                       System.IO.Path.GetFileName(CType(fex, System.IO.FileNotFoundException).FileName) = ClsCoreData.ApplicationInfo.ZipName _
                        Then
                    Dim selectedReg As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(ClsCoreData.ApplicationInfo.RegistryPath)
                    ' When the key is absent, the null-conditional yields Nothing, and Nothing &
                    ' "" gives "", so the next source is tried.
                    Dim Language As String = selectedReg?.GetValue("Language") & ""
                    If Language = "" Then
                        ' The language is looked for in the user's key, then under the machine
                        ' key's Wow6432Node, then under the machine's SOFTWARE key.
                        ' Registry.GetValue returns Nothing for a missing key, and a Nothing
                        ' String compares equal to "", so a missing key also moves on to the next
                        ' source.
                        Language = Registry.GetValue($"HKEY_LOCAL_MACHINE\Software\Wow6432Node\{ClsCoreData.ApplicationInfo.CustomerName}\{ClsCoreData.ApplicationInfo.Registro_programma}", "LANGUAGE", "")
                    End If
                    If Language = "" Then
                        Language = Registry.GetValue($"HKEY_LOCAL_MACHINE\SOFTWARE\{ClsCoreData.ApplicationInfo.CustomerName}\{ClsCoreData.ApplicationInfo.Registro_programma}", "LANGUAGE", "")
                    End If
                    If Language = "" Then
                        Language = "IT"
                    End If
                    ' Option Compare Text makes this match case-insensitive, so a stored "it" also
                    ' picks Italian. Any other language gets the English text.
                    Select Case Language
                        Case "IT"
                            MessageBox.Show("Errore ProgramData, file di sistema non trovato.", "Zenbeto Application Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case Else
                            MessageBox.Show("Error ProgramData, system file not found.", "Zenbeto Application Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                Else
                    MessageBox.Show(fex.Message, "Zenbeto Application Manager", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                End
            End Try
        End Sub

        Public Sub RegisterChannel(ByRef channel As IpcChannel, ByVal name As String)
            ' code to generate a port-independent name
            Dim props As New Hashtable()
            ' A new GUID per run gives each process its own pipe name, so a second instance does
            ' not ask for a port already in use.
            Dim portName As String = System.Guid.NewGuid.ToString
            props.Add("name", portName)
            props.Add("portName", portName)
            ' typeFilterLevel Low keeps the binary formatter at the low deserialization level.
            ' rejectRemoteRequests limits the channel to callers on this machine.
            props.Add("typeFilterLevel", "Low")
            props.Add("rejectRemoteRequests", True)

            ' Only the user who runs the program may use the channel.
            props.Add("authorizedGroup", WindowsIdentity.GetCurrent().Name)

            channel = New IpcChannel(props, New BinaryClientFormatterSinkProvider(), New BinaryServerFormatterSinkProvider())
            ChannelServices.RegisterChannel(channel, False)
        End Sub


        ''' <summary>
        ''' Called with Nothing, as after a failed registration, it does nothing. Errors during
        ''' unregistration are swallowed so they do not interrupt shutdown.
        ''' </summary>
        Public Sub UnRegisterChannel(ByRef channel As IpcChannel)
            If Not channel Is Nothing Then
                Try
                    ' stop listening for messages
                    channel.StopListening(Nothing)

                    ' begin the process of unregistration
                    ChannelServices.UnregisterChannel(channel)

                    ' set the channel object to nothing, 
                    ' otherwise you will get a Remoting exception
                    channel = Nothing
                Catch ex As Exception

                End Try
            End If
        End Sub


        Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown
            UnRegisterChannel(channel)
        End Sub


        ''' <summary>
        ''' In a single-instance application, starting the program again raises this event in the
        ''' running process. Every open FrmMain is then brought back.
        ''' </summary>
        Private Sub MyApplication_StartupNextInstance(sender As Object, e As ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            For Each myform As Form In OpenForms
                If TypeOf myform Is FrmMain Then
                    Dim FrmMain As FrmMain = myform
                    If myform.WindowState = FormWindowState.Minimized Then
                        ' The persisted window data is loaded again before the state goes back to
                        ' Normal. The form is then raised and shown.
                        FrmMain.m_windowState.LoadData()
                        myform.WindowState = FormWindowState.Normal
                        myform.BringToFront()
                        myform.Show()
                    End If
                    ' Activation happens whether or not the window was minimized, so a window
                    ' merely covered by others also takes the focus.
                    myform.Activate()
                End If
            Next
        End Sub
    End Class
End Namespace
