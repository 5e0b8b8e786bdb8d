''' <summary>
''' Starts the program: it reads Lanletra connection settings from the command line, or, if that
''' fails, shows a login dialog that either supplies host details or hands back an offline AppData.
''' An online AppData then goes through StartupForm for the initial load, after which the user may
''' be offered a live update, or the program stops when an update is required. The main WebTMSUI4
''' window then runs modally. Apart from the update-required branch, control always ends at
''' EXIT_APPLICATION, which calls Application.Exit and End. The module also holds a routine that
''' copies the executable, DLLs and INI files into the AppData folder and launches that copy.
''' </summary>
Module STARTUP

    ' UNUSED
    Public Function ResolveAssembly(ByVal sender As Object, ByVal args As System.ResolveEventArgs) As System.Reflection.Assembly

        ' Returning Nothing leaves the load failure in place, so the runtime raises its usual
        ' error for the assembly it could not find.
        Return Nothing

    End Function

    <STAThread()> _
    Public Sub Main()

        ' Becomes True only when Lanletra.ParseCommandLineArguments reports usable connection
        ' details, and it decides whether the login dialog is skipped.
        Dim bConnected As Boolean = False
        Dim startup_info As New WebTMS_StartupInfo()
        Dim app_data As New AppData()

        app_data.m_STARTUP_INFO = startup_info

        Dim szErrorMsg As String = String.Empty
        ' Stays True only on the command-line path; every login-dialog path clears it before
        ' StartupForm receives it.
        Dim bDoParsley As Boolean = True
        ' Registered before any form is created, so assembly load failures during startup reach
        ' ResolveAssembly.
        AddHandler System.AppDomain.CurrentDomain.AssemblyResolve, AddressOf ResolveAssembly

        Dim host_info As New LanletraHostInfo
        With host_info


            ' The return value selects auto-login; szErrorMsg is shown below only when the parse
            ' fails and the message is not empty.
            bConnected = Lanletra.ParseCommandLineArguments(.m_szLanletra_Host, _
                                                                .m_nLanletra_Port, _
                                                                .m_szLanletra_USER, _
                                                                .m_szLanletra_PASS, _
                                                                .m_szLanletra_TIME, _
                                                                .m_szLanletra_APP, _
                                                                szErrorMsg)

        End With

        If bConnected Then

            ' On auto-login the host name and the whole host record go straight into app_data,
            ' bypassing the login dialog.
            app_data.SetConnectionInfo(host_info.m_szLanletra_Host, host_info)

        Else

            ' USER HAS TO ENTER CONNECTION INFORMATION
            If szErrorMsg.Length > 0 Then

                MsgBox(szErrorMsg, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "WebTMS Login")

            End If

            ' The cached-folder warning appears only on the manual login path, before the login
            ' dialog opens.
            Call CHECK_OLD_VERSION_RUN_FOLDER(app_data)


            ' STARTUP MIGHT PROMPT PEOPLE FOR THEIR STARTUP CONNECTION INFO
            Dim dlg_login As New FormLogin
            dlg_login.m_AppData = app_data
            ' FormLogin works on the same app_data; on return, m_bOFFLINE decides whether to keep
            ' it or swap in m_AppData_OFFLINE.
            Dim dlgResult As DialogResult = dlg_login.ShowDialog()

            ' Cancel skips loading and the main window and goes straight to shutdown.
            If dlgResult = DialogResult.Cancel Then GoTo EXIT_APPLICATION

            If Not dlg_login.m_bOFFLINE Then

                ' SET AUTO-LOGIN INFORMATION
                host_info.CopyFrom(dlg_login.m_LanletraHostInfo)

                ' An offline AppData prepared by the dialog is not wanted when going online, so it
                ' is disposed and the field cleared.
                If dlg_login.m_AppData_OFFLINE IsNot Nothing Then
                    dlg_login.m_AppData_OFFLINE.Dispose()
                    dlg_login.m_AppData_OFFLINE = Nothing
                End If

            Else

                ' SWAP OUT FOR OFFLINE DATA
                app_data.Dispose()
                ' The online instance is disposed and replaced by the dialog's offline one; this
                ' relies on the dialog setting m_AppData_OFFLINE whenever m_bOFFLINE is True,
                ' since a Nothing would throw on the next line.
                app_data = Nothing
                app_data = dlg_login.m_AppData_OFFLINE
                app_data.m_bONLINE = False
                app_data.m_bWORK_OFFLINE = True
                ' Marking initial startup as not completed lets later code treat this as a fresh
                ' offline session.
                app_data.m_bInitialStartupCompleted = False

            End If

            ' NO PARSLEY NEEDED IF ONLINE
            bDoParsley = False

        End If

        ' LOAD THE SERIAL DATA FROM LANLETRA
        '  AND create and initialize tickets
        If app_data.ONLINE Then

            ' Only an online AppData gets the startup load; an offline session goes straight to
            ' the main window.
            Dim frmStartup As New StartupForm
            frmStartup.m_AppData = app_data
            frmStartup.m_bDoParsley = bDoParsley
            ' Blocks until StartupForm closes itself when its worker stops, having copied the
            ' worker's result into m_bSuccess.
            frmStartup.ShowDialog()

            If Not frmStartup.m_bSuccess Then

                ' The two guards make sure there is text to show; <1> marks a Nothing error and
                ' <2> an empty one, so the causes can be told apart.
                If app_data.m_szLastError Is Nothing Then app_data.m_szLastError = "Initial Load Failed<1>"
                If app_data.m_szLastError.Length = 0 Then app_data.m_szLastError = "Initial Load Failed<2>"

                ' Multi-line errors go to FormErrorDialog, which reads them from app_data; a
                ' single line fits a message box.
                If app_data.m_szLastError.IndexOf(vbCrLf) >= 0 Then

                    Dim dlg As New FormErrorDialog
                    dlg.m_AppData = app_data
                    dlg.ShowDialog()
                    dlg.Dispose()
                    dlg = Nothing

                Else

                    MsgBox( _
                     String.Format("Startup Error:{0}{0}{1}", _
                     vbCrLf, _
                     app_data.m_szLastError), _
                     MsgBoxStyle.Exclamation, "WebTMS")

                End If


                ' EXIT APPLICATION
                GoTo EXIT_APPLICATION

            Else

                ' After a successful load, a newer version triggers the live update offer, which
                ' the user may decline.
                If app_data.UpdatedVersion Then

                    Call LIVE_UPDATE(app_data)

                End If

                ' Checked after LIVE_UPDATE returns, so a required update ends the program even if
                ' the user declined or the download failed.
                If app_data.UpdateRequired Then

                    Application.Exit()
                    Exit Sub

                End If

            End If

        End If


        ' Reached after a successful online load that needs no update, or directly for an offline
        ' session.
        Dim ui As New WebTMSUI4()

        Try

            ui.m_AppData = app_data

            ui.ShowInTaskbar = True  ' I'd prefer to NOT show in taskbar
            ' Any exception escaping the modal main window is shown, and control then falls
            ' through to shutdown.
            ui.ShowDialog()

        Catch ex As Exception

            MsgBox( _
             String.Format("An exception has occurred and WebTMS must close:{0}{0}{1}", _
             vbCrLf, _
             ex.Message), _
             MsgBoxStyle.Critical, Nothing)

        End Try

' Shared exit for a cancelled login, a failed load and a normal close; End stops the process after
' Application.Exit.
EXIT_APPLICATION:
        Application.Exit()
        End

    End Sub

    ''' <summary>
    ''' Compares full paths case-insensitively and warns when the current directory is the AppData
    ''' folder itself; it returns quietly if that folder does not exist.
    ''' </summary>
    Private Sub CHECK_OLD_VERSION_RUN_FOLDER(ByVal theAppData As AppData)


        If Not IO.Directory.Exists(theAppData.m_szAppDataFolder) Then Exit Sub

        Dim dir_current As New IO.DirectoryInfo(Environment.CurrentDirectory)
        Dim dir_appdata As New IO.DirectoryInfo(theAppData.m_szAppDataFolder)

        If String.Compare(dir_current.FullName, dir_appdata.FullName, True) = 0 Then

            Dim sb As New System.Text.StringBuilder()
            sb.Append("The WebTMS application is currently running from a cached location:")
            sb.Append(vbCrLf)
            sb.Append(vbCrLf)
            sb.Append(dir_current.FullName)
            sb.Append(vbCrLf)
            sb.Append(vbCrLf)
            sb.Append("This may happen when updating WebTMS from a version prior to 4.1.0.35, as the")
            sb.Append(vbCrLf)
            sb.Append("older versions of WebTMS will re-launch themselves from this cached location.")
            sb.Append(vbCrLf)
            sb.Append(vbCrLf)
            sb.Append("Please update the original WebTMS.exe that is launched.  This is usually")
            sb.Append(vbCrLf)
            sb.Append("installed under C:\Program Files\WebTMS")
            sb.Append(vbCrLf)


            ' The message only informs; startup carries on to the login dialog afterwards.
            MsgBox(sb.ToString(), MsgBoxStyle.Exclamation, Nothing)

        End If


    End Sub

    ''' <summary>
    ''' Returns True only after launching a copy of the executable from the AppData folder; it
    ''' returns False when already running from that copy, when the folder is missing, or after any
    ''' logged exception.
    ''' </summary>
    Private Function BOOTSTRAP_APPLICATION(ByRef theAppData As AppData, _
                                           ByRef theStartupInfo As WebTMS_StartupInfo) As Boolean

        Dim bResult As Boolean = False

        'UNUSED FOR NOW DUE TO A BAD DLL/EXE DEPLOY PRACTICE

        '=======================================================
        '       SOLUTION TO DEPLOY FIRST EXE TO 
        '       SETTINGS AND APPLICATION DATA FOLDER
        '=======================================================

        Try

            If IO.Directory.Exists(theAppData.m_szAppDataFolder) Then

                Dim szExePath As String = theStartupInfo.EXE_Path
                ' Joins the folder with the exe name including its leading backslash, e.g.
                ' C:\Data\ and C:\App\X.exe give C:\Data\\X.exe, which Replace collapses to
                ' C:\Data\X.exe.
                Dim szExePathCopy As String = String.Format("{0}{1}", _
                                               theAppData.m_szAppDataFolder, _
                                               szExePath.Substring(szExePath.LastIndexOf("\"))).Replace("\\", "\")

                ' IF THE CODE IS EXECUTING INSIDE 
                ' THE LOCAL SETTINGS FOLDER
                ' 
                '  JUST EXIT

                Dim bNoBootstrapRequired As Boolean = False


                bNoBootstrapRequired = bNoBootstrapRequired Or ( _
                                       String.Compare(szExePath, _
                                                      szExePathCopy, _
                                                      True) = 0)

                If bNoBootstrapRequired Then

                    theAppData.BootstrapLog("DATA EXE FOUND - Current Path: " & IO.Directory.GetCurrentDirectory())
                    ' When already running from the copy, the current directory moves to the
                    ' AppData folder and bResult stays False, so the caller keeps running this
                    ' instance.
                    IO.Directory.SetCurrentDirectory(theAppData.m_szAppDataFolder)

                Else


                    ' CHECK THE VERSIONS
                    If (IO.File.Exists(szExePathCopy)) Then
                        Try
                            Dim szProductVersion1 As String = Diagnostics.FileVersionInfo.GetVersionInfo(szExePathCopy).ProductVersion
                            Dim szProductVersion2 As String = System.Reflection.Assembly.GetExecutingAssembly().GetName.Version.ToString()
                            Dim nResult As Integer = 0
                            Dim astrVersion1() As String = szProductVersion1.Split(".".ToCharArray(), 4)
                            Dim astrVersion2() As String = szProductVersion2.Split(".".ToCharArray(), 4)
                            Dim ipos As Integer

                            For ipos = 0 To 3
                                If (Val(astrVersion1(ipos)) <> Val(astrVersion2(ipos))) Then
                                    If (Val(astrVersion1(ipos)) < Val(astrVersion2(ipos))) Then
                                        nResult = -1
                                    Else
                                        nResult = 1
                                    End If
                                    Exit For
                                End If
                            Next ipos

                            ' Only an older copy is deleted; an equal or newer copy is kept.
                            If nResult = -1 Then
                                IO.File.Delete(szExePathCopy)
                            End If

                        Catch ex As Exception

                        End Try
                    End If

                    ' Copies when no copy exists, either on first run or after the deletion above.
                    If Not IO.File.Exists(szExePathCopy) Then
                        IO.File.Copy(szExePath, szExePathCopy)
                        theAppData.BootstrapLog(String.Format("Copy {0} to {1}", szExePath, szExePathCopy))
                    End If

                    ' COPY DLLS
                    Dim astrFiles() As String = IO.Directory.GetFiles(theStartupInfo.StartupFolder, "*.dll")
                    For Each szFile As String In astrFiles

                        Dim szDLLFilename As String = szFile.Substring(szFile.LastIndexOf("\") + 1)
                        Dim szDLLFilenameCopy As String = String.Format("{0}\{1}", theAppData.m_szAppDataFolder, szDLLFilename).Replace("\\", "\")

                        ' Existing DLLs are never overwritten; only files missing from the AppData
                        ' folder are added, and the INI loop below follows the same rule.
                        If Not IO.File.Exists(szDLLFilenameCopy) Then
                            IO.File.Copy(szFile, szDLLFilenameCopy)
                            theAppData.BootstrapLog(String.Format("Copy {0} to {1}", szFile, szDLLFilenameCopy))
                        End If

                    Next

                    ' COPY INI FILES
                    astrFiles = IO.Directory.GetFiles(theStartupInfo.StartupFolder, "*.ini")
                    For Each szFile As String In astrFiles

                        Dim szDLLFilename As String = szFile.Substring(szFile.LastIndexOf("\") + 1)
                        Dim szDLLFilenameCopy As String = String.Format("{0}\{1}", theAppData.m_szAppDataFolder, szDLLFilename).Replace("\\", "\")

                        If Not IO.File.Exists(szDLLFilenameCopy) Then
                            IO.File.Copy(szFile, szDLLFilenameCopy)
                            theAppData.BootstrapLog(String.Format("Copy {0} to {1}", szFile, szDLLFilenameCopy))
                        End If

                    Next

                    ' LAUNCH THE USER'S ACCESS EXE
                    theAppData.BootstrapLog(String.Format("Process Start {0}", szExePathCopy))
                    ' True tells the caller that a separate process now runs the copied
                    ' executable.
                    Process.Start(szExePathCopy)
                    bResult = True

                End If

            End If


        Catch ex As Exception

            theAppData.BootstrapLog(String.Format("EXCEPTION: {0}", ex.Message))
            bResult = False

        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' Asks the user first, downloads the updater through FormLiveUpdateDlg, then starts it with
    ''' the server details and this program's path.
    ''' </summary>
    Private Sub LIVE_UPDATE(ByRef theAppData As AppData)

        'SYSTEM NEEDS TO ASK USER BEFORE ATTEMPTING TO STARTUP NEW VERSION

        Dim dlg_confirm As New FormUpdateApplication()
        dlg_confirm.m_AppData = theAppData
        ' Cancel returns with nothing downloaded, and Main still checks UpdateRequired afterwards.
        If dlg_confirm.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If


        Dim dlg As New FormLiveUpdateDlg()
        dlg.m_AppData = theAppData
        dlg.ShowDialog()

        ' A failed download is reported with the dialog's error text, and no updater is started.
        If Not dlg.m_bSuccess Then

            MsgBox( _
             String.Format("Error Downloading Live Update Application:{0}{0}{1}", _
             vbCrLf, _
             dlg.m_szError), _
             MsgBoxStyle.Exclamation, "WebTMS Live Update")
            Exit Sub

        End If

        Dim szLiveUpdateEXE As String _
            = dlg.m_szLocalFilename

        ' LAUNCH LIVE UPDATE.EXE

        Dim astrArguments() As String = Environment.GetCommandLineArgs()
        ' Element 0 of GetCommandLineArgs is the path of the running program.
        Dim szPathName As String = astrArguments(0) ' EXE Path Name

        ' Builds one argument wrapped in double quotes (index 7) holding pipe-separated fields,
        ' e.g. "host|port|user|password|/LanletraWeb/WebTMS.exe|path|1", so spaces in the path
        ' stay inside a single argument.
        Dim szArguments As String _
            = String.Format("{7}{0}|{1}|{2}|{3}|{4}|{5}|{6}{7}", _
                            theAppData.ServerHostname, _
                            theAppData.ServerPort, _
                            theAppData.ServerUsername, _
                            theAppData.ServerPassword, _
                            "/LanletraWeb/WebTMS.exe", _
                            szPathName, 1, """"c)

        ' The updater runs as its own process; this method returns immediately and Main goes on.
        Dim p As Diagnostics.Process = Diagnostics.Process.Start(szLiveUpdateEXE, szArguments)

    End Sub

End Module
