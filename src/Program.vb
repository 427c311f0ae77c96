' Starts the desktop application and handles its crashes. Main installs the exception handlers,
' adds the library folder to PATH and to an assembly resolver, chooses Spanish or English for the
' UI, and takes a named mutex so only one instance runs. A second copy brings the running
' instance's window forward and quits, while the first shows the splash screen and runs the main
' MDI form; the mutex stays in a module field until OnMainFormClosed releases it. Both exception
' handlers lead to ProcesarExcepcion, which appends a report with the call path from
' RecuperaRutaInvocacion to the error dump file and may close the application.
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Module Program

    ''' <summary>
    ''' Win32 calls used to restore and focus a running instance's main window; SW_RESTORE is the
    ''' ShowWindow command that un-minimizes it.
    ''' </summary>
    Private Declare Function SetForegroundWindow Lib "user32.dll" (hWnd As IntPtr) As Boolean
    Private Declare Function ShowWindow Lib "user32.dll" (hWnd As IntPtr, nCmdShow As Integer) As Boolean
    Private Const SW_RESTORE As Integer = 9

    ''' <summary>
    ''' Kept for the whole run so the named mutex stays owned by this process until the main form
    ''' closes.
    ''' </summary>
    Private singleInstanceMutex As Threading.Mutex

    <STAThread>
    Public Sub Main()
        ' Registered first so startup failures also reach ProcesarExcepcion: ThreadException
        ' covers Windows Forms UI-thread exceptions, UnhandledException those on other threads.
        AddHandler Application.ThreadException, AddressOf ThreadExceptionHandler
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledExceptionHandler

        ' assign dll location to PATH env and import required dlls
        Dim dllDir As String = Rutas.CarpetaLibrerias

        Dim valorPath As String = Environment.GetEnvironmentVariable("PATH")
        ' Prepended only when missing, so native DLLs in the library folder are searched before
        ' others with the same name.
        If Not valorPath.Contains(dllDir) Then
            Environment.SetEnvironmentVariable("PATH", dllDir & Path.PathSeparator & valorPath)
        End If

        '' dynamically load assemblies
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf ResolverEnsamblados

        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        'by default translated to the language in Windows
        'if there is an initial setup file, select value in it
        Dim StrParam As String = Command()
        'if nothing was passed and file exists in config folder, load info from it
        If StrParam = "" Then
            ' Only the first line of the file is used; on a read error a message is shown and
            ' startup goes on with an empty parameter, so the system culture decides the language.
            Try
                If New FileInfo(Rutas.ArchivoConfiguracionInicialFF).Exists Then
                    Using sr As StreamReader = New FileInfo(Rutas.ArchivoConfiguracionInicialFF).OpenText()
                        StrParam = sr.ReadLine()
                        sr.Close()
                    End Using
                End If
            Catch ex As Exception When Err.Number <> 0
                MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
            End Try
        End If

        Dim LangIS As String = Threading.Thread.CurrentThread.CurrentUICulture.ToString
        ' Keeps the region part of the culture name: en-ES becomes ES, which the check below
        ' treats as Spanish.
        If LangIS.Contains("-") Then LangIS = Split(LangIS, "-")(1)
        ' InStr returns 0 for an absent tag, so the tag appearing later wins: "#EN #ES" gives
        ' Spanish, "#ES" alone gives 1 > 0 and Spanish as well; with neither tag both are 0 and
        ' the system culture decides.
        If InStr(UCase(StrParam), "#ES") > InStr(UCase(StrParam), "#EN") Then
            CIRecursos = New System.Globalization.CultureInfo("es")
        ElseIf InStr(UCase(StrParam), "#EN") > InStr(UCase(StrParam), "#ES") Then
            CIRecursos = New System.Globalization.CultureInfo("en")
        ElseIf UCase(Threading.Thread.CurrentThread.CurrentUICulture.Parent.Name) = "ES" Or UCase(LangIS) = "ES" Then
            CIRecursos = New System.Globalization.CultureInfo("es")
        Else
            CIRecursos = New System.Globalization.CultureInfo("en")
        End If

        'sets language for whole thread
        Threading.Thread.CurrentThread.CurrentUICulture = CIRecursos

        'initializes singleInstanceMutex whose value is false if there is another app running with same key
        Dim singleInstanceMutexCreated As Boolean
        ' Requests initial ownership; the out flag comes back False when a mutex with this name
        ' already exists, which is how a running instance is detected.
        singleInstanceMutex = New Threading.Mutex(True, "MiAplicacion_Unica", singleInstanceMutexCreated)

        If singleInstanceMutexCreated = False Then 'app was already running

            If MessageBox.Show(Recursos.GetString("Program_vb_Mensaje01_Texto", CIRecursos), Recursos.GetString("General_Atencion", CIRecursos),
                                MessageBoxButtons.OK, MessageBoxIcon.Asterisk) = DialogResult.OK Then

                Dim proceso As Process = Process.GetCurrentProcess()
                ' Other instances are found by the same process name and a different Id; the first
                ' with a main window is restored and focused, and this copy then returns without
                ' creating any form.
                Dim instancias() As Process = Process.GetProcessesByName(proceso.ProcessName)
                For Each instancia As Process In instancias
                    If instancia.Id <> proceso.Id Then
                        Dim hWnd As IntPtr = instancia.MainWindowHandle
                        If hWnd <> IntPtr.Zero Then
                            ShowWindow(hWnd, Program.SW_RESTORE)
                            SetForegroundWindow(hWnd)
                            Return
                        End If
                    End If
                Next
                Exit Sub
            End If

        Else 'first execution

            'Start SPLASH Screen
            Try
                ' Main waits for the splash handle, then for SplashLoadFinished, then pumps
                ' messages with DoEvents until SplashShown, and finally resets SplashLoadFinished.
                ' Any failure here is swallowed so the main form still starts.
                SplashScreenInstance = New SSCarga
                SplashScreenInstance.Show()
                While Not SplashScreenInstance.IsHandleCreated
                    Threading.Thread.Sleep(50)
                End While
                While Not My.SplashScreenProperties.SplashLoadFinished
                    Threading.Thread.Sleep(50)
                End While
                While Not My.SplashScreenProperties.SplashShown
                    Application.DoEvents()
                End While
                My.SplashScreenProperties.SplashLoadFinished = False
            Catch ex As Exception
            End Try

            'Run primary form
            MainFormInstance = New MDIPrincipal()
            ' FormClosed runs on this thread, which owns the mutex, as ReleaseMutex requires.
            AddHandler MainFormInstance.FormClosed, AddressOf OnMainFormClosed
            Application.Run(MainFormInstance)
        End If

    End Sub

    Private Function ResolverEnsamblados(sender As Object, args As ResolveEventArgs) As Assembly
        ' Maps the requested assembly's simple name, without version or culture, to name.dll in
        ' the library folder; returning Nothing lets the load fail as usual.
        Dim nombreEnsamblado As String = New AssemblyName(args.Name).Name & ".dll"
        Dim rutaEnsamblado As String = Path.Combine(Rutas.CarpetaLibrerias, nombreEnsamblado)
        If File.Exists(rutaEnsamblado) Then
            Return Assembly.LoadFrom(rutaEnsamblado)
        End If
        Return Nothing
    End Function

    Private Sub OnMainFormClosed(sender As Object, e As FormClosedEventArgs)
        If singleInstanceMutex IsNot Nothing Then
            singleInstanceMutex.ReleaseMutex()
            singleInstanceMutex.Dispose()
        End If
    End Sub

    Private Sub ThreadExceptionHandler(sender As Object, e As Threading.ThreadExceptionEventArgs)
        ProcesarExcepcion(e.Exception)
    End Sub

    Private Sub UnhandledExceptionHandler(sender As Object, e As UnhandledExceptionEventArgs)
        ' ExceptionObject may be something other than an Exception, and such cases are ignored.
        Dim ex As Exception = TryCast(e.ExceptionObject, Exception)
        If ex IsNot Nothing Then
            ProcesarExcepcion(ex)
        End If
    End Sub

    Private Sub ProcesarExcepcion(ex As Exception)
        'write to file
        Try
            Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location)
            ' Builds text of the form "product vMajor.Minor.Build (last write time of the
            ' executable)".
            Dim sVersion As String = My.Application.Info.ProductName & " " & String.Format(Globalization.CultureInfo.InvariantCulture, "v{0}.{1}.{2}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build) _
    & String.Empty & " (" & File.GetLastWriteTime(System.Reflection.Assembly.GetExecutingAssembly().Location).ToString(FormatoMostrarHora, Globalization.CultureInfo.InvariantCulture) & ")"

            Dim filePath As String = Rutas.ArchivoVolcadoErrores
            Dim strExceptionTrace As String = DateTime.Now.ToString(FormatoGuardarHora, Globalization.CultureInfo.InvariantCulture) & " - " & sVersion & " - Unhandled Exception: " & vbNewLine & vbNewLine & ex.ToString() & vbNewLine & vbNewLine & RecuperaRutaInvocacion() & vbNewLine & vbNewLine

            ' Append mode keeps earlier reports, and FileShare.Read lets the file be read while it
            ' is written; the text goes in as UTF-8 bytes.
            Using fileStream As New FileStream(filePath, FileMode.Append, FileAccess.Write, FileShare.Read)

                Dim content() As Byte = System.Text.Encoding.UTF8.GetBytes(strExceptionTrace)
                fileStream.Write(content, 0, content.Length)

            End Using

            'Message del error
            If MessageBox.Show(Replace(Recursos.GetString("General_ExcepcionNoControlada", CIRecursos), "###", filePath), Recursos.GetString("General_Atencion", CIRecursos),
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then

                'HIBERNAR PROCESO DE CALCULO
                For Each formulario As Form In MainFormInstance.MdiChildren
                    ' Only the first canvas found still calculating triggers
                    ' HibernaProcesosDeCalculo before the exit.
                    If MainFormInstance.FRMEsLienzo(formulario) AndAlso TypeOf formulario Is FRMLienzo Then
                        If CType(formulario, FRMLienzo).CalculandoFractal = True Then
                            'Hibernar Proceso de Calculo
                            FRMArchivo.HibernaProcesosDeCalculo()
                            Exit For
                        End If
                    End If
                Next

                ' The application exits only on a Yes answer; otherwise it keeps running after the
                ' report.
                Application.Exit()
            End If
        Catch e As Exception
            ' A failure during reporting is shown as its own message, so the handler does not
            ' throw.
            MessageBox.Show(e.Message, Recursos.GetString("General_Atencion", CIRecursos), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub
    'Obtain Invocation Path of exception error
    Private Function RecuperaRutaInvocacion() As String
        'Prepare the data
        '   First frame is simple because it's always the same: it's the method in which we are.
        Dim sThisMethodName As String = MethodInfo.GetCurrentMethod().Name
        'After that, we can see where we got called from based on stack trace
        Dim sCallerString As String = "Invocation Path:"
        ' The trace is taken here, so it shows the handler's call path rather than the exception's
        ' stack, which ex.ToString already gives.
        Dim trazaPila As StackTrace = New StackTrace
        Dim stackFrames() As StackFrame = trazaPila.GetFrames()
        'Iterate over the frames (each with information about 1 method)
        Dim frameNumber As Integer = stackFrames.Length - 1
        For Each frame As StackFrame In stackFrames
            Try
                Dim method As Reflection.MethodBase = frame.GetMethod
                Dim methodName As String = method.Name
                Dim typeName As String = method.DeclaringType.Name
                ' Frames of this method are skipped, and numbering starts at the frame count minus
                ' one and drops only for listed frames, so 5 frames are listed as 004 down to 001.
                If typeName <> GetType(Program).Name OrElse methodName <> sThisMethodName Then
                    sCallerString = sCallerString & vbNewLine & vbTab & Format(frameNumber, "000") & " - " & typeName & " / " & methodName
                    frameNumber -= 1
                End If
            Catch ex As Exception
                ' A frame that cannot be read, for instance one whose method has no declaring
                ' type, replaces the whole text so far, although later frames are still appended
                ' to it.
                sCallerString = "Invocation Path: error"
            End Try
        Next

        Return sCallerString
    End Function

End Module
