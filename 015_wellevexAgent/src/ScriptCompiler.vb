' Compiles source text at runtime into an assembly, choosing VB or C# from a marker comment in the
' text, and puts the resulting AgentScript instance in the public Script field.
' CreateScriptFromCode references the host's loaded assemblies and the DLLs beside the
' application, compiles, then raises CompilationSuccess or CompilationFailed. On any compile
' failure Script is set to a new myCCAgentScript, so handlers and callers still have an object to
' use. Close deletes the Script.dll and Script.pdb that compilation is set to write under the
' Assembly folder in My Documents. HasAssembly keeps two references with the same file name out of
' the parameters.
Imports System.IO
''' <summary>
''' Summary description for ScriptCompiler.
''' </summary>
Public Class ScriptCompiler
    ''' <summary>
    ''' Event for successful compilation
    ''' </summary>
    Public Event CompilationSuccess As EventHandler(Of CompileSuccessEventArgs)
    ''' <summary>
    ''' Event for failed compilation
    ''' </summary>
    Public Event CompilationFailed As EventHandler(Of CompileFailedEventArgs)
    ''' <summary>
    ''' Compilation results stored in this variable
    ''' </summary>
    Public Script As myCCAgentScript
    ''' <summary>
    ''' Called to ensure that all resources are freed
    ''' </summary>
    Public Sub Close()
        'Do some cleanup here ...
        Try
            ' Each delete sits in its own Try, so a failure on the DLL is traced and the PDB
            ' delete still runs.
            If My.Computer.FileSystem.FileExists(String.Format("{0}\{1}\Assembly\Script.dll", My.Computer.FileSystem.SpecialDirectories.MyDocuments, OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath())) Then
                My.Computer.FileSystem.DeleteFile(String.Format("{0}\{1}\Assembly\Script.dll", My.Computer.FileSystem.SpecialDirectories.MyDocuments, OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath()))
            End If
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        End Try
        Try
            ' A PDB is expected here because compilation sets IncludeDebugInformation to True.
            If My.Computer.FileSystem.FileExists(String.Format("{0}\{1}\Assembly\Script.pdb", My.Computer.FileSystem.SpecialDirectories.MyDocuments, OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath())) Then
                My.Computer.FileSystem.DeleteFile(String.Format("{0}\{1}\Assembly\Script.pdb", My.Computer.FileSystem.SpecialDirectories.MyDocuments, OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath()))
            End If
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        End Try
    End Sub
    Public Sub CreateScriptFromCode(ByVal Code As String)

        ' Empty input is only traced as "No Script provided": no event is raised and Script keeps
        ' whatever it held before.
        If Not Code = String.Empty Then
            Dim provider As CodeDom.Compiler.CodeDomProvider = Nothing
            Dim compilerinfo As CodeDom.Compiler.CompilerInfo = Nothing

            'The code here chooses the language by looking at the code
            ' that was passed to the compile function.            
            If Code.Contains("'VB.NET") Then
                ' This branch runs when the text contains 'VB.NET anywhere. A missing provider
                ' throws NotSupportedException to the caller instead of raising CompilationFailed.
                If CodeDom.Compiler.CodeDomProvider.IsDefinedLanguage("VB") Then
                    provider = CodeDom.Compiler.CodeDomProvider.CreateProvider("VB")
                    compilerinfo = CodeDom.Compiler.CodeDomProvider.GetCompilerInfo("VB")
                Else
                    VellaTo.GeneralTrace.Trace.Info("Language VB not supported")
                    Throw New NotSupportedException("Language VB not supported")
                End If
            End If

            ' The two markers are tested separately, so text containing both is compiled as C#,
            ' because this block runs second and overwrites the provider. With neither marker,
            ' provider stays Nothing and the method returns with no event and no trace.
            If Code.Contains("//C#.NET") Then
                If CodeDom.Compiler.CodeDomProvider.IsDefinedLanguage("C#") Then
                    provider = CodeDom.Compiler.CodeDomProvider.CreateProvider("C#")
                    compilerinfo = CodeDom.Compiler.CodeDomProvider.GetCompilerInfo("C#")
                Else
                    VellaTo.GeneralTrace.Trace.Info("Language C# not supported")
                    Throw New NotSupportedException("Language C# not supported")
                End If
            End If

            If (Not compilerinfo Is Nothing And Not provider Is Nothing) Then
                ' The folder is My Documents\<OEMPath>\Assembly, the same place Close removes
                ' Script.dll and Script.pdb from.
                If Not Directory.Exists(String.Format("{0}\{1}\Assembly", My.Computer.FileSystem.SpecialDirectories.MyDocuments, OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath())) Then
                    Directory.CreateDirectory(String.Format("{0}\{1}\Assembly", My.Computer.FileSystem.SpecialDirectories.MyDocuments, OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath()))
                End If

                Dim ccps As CodeDom.Compiler.CompilerParameters = compilerinfo.CreateDefaultCompilerParameters

                ccps.GenerateInMemory = True


                ccps.GenerateExecutable = False
                ccps.IncludeDebugInformation = True
                ccps.OutputAssembly = String.Format("{0}\{1}\Assembly\Script.dll", My.Computer.FileSystem.SpecialDirectories.MyDocuments, OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath())
                ccps.MainClass = "AgentScript"

                ' Every non-dynamic loaded assembly with a file location is referenced, so the
                ' script can use host types. Paths containing zstdnet or sqlite3 in any letter
                ' case are skipped.
                Dim asms As Reflection.Assembly() = AppDomain.CurrentDomain.GetAssemblies
                For Each asm As Reflection.Assembly In asms
                    ' A failure on one assembly is traced and the loop moves on to the next.
                    Try
                        VellaTo.GeneralTrace.Trace.Info("Load Assembly ", asm.FullName)
                        If Not asm.IsDynamic AndAlso asm.Location <> String.Empty AndAlso Not asm.Location.ToLower().Contains("zstdnet") AndAlso Not asm.Location.ToLower().Contains("sqlite3") Then
                            ccps.ReferencedAssemblies.Add(asm.Location)
                        End If
                    Catch ex As Exception
                        VellaTo.GeneralTrace.Trace.Error(ex)
                    End Try
                Next

                ' Every DLL in the application folder is also added unless HasAssembly finds one
                ' with the same file name already referenced. The sqlite3 and libzstd test runs on
                ' the full path, so a folder name containing either would skip every file.
                Dim files As String() = Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory(), "*.dll")
                For Each file As String In files
                    If Not file.ToLower.Contains("sqlite3") AndAlso Not file.ToLower.Contains("libzstd") Then
                        If Not HasAssembly(file, ccps) Then
                            ccps.ReferencedAssemblies.Add(file)
                        End If
                    End If
                Next
                ' The whole text is compiled as a single source unit.
                Dim results As CodeDom.Compiler.CompilerResults = provider.CompileAssemblyFromSource(ccps, (New String() {Code}))

                'Get the returned errors and warnings
                If Not results.Errors.HasErrors Then
                    VellaTo.GeneralTrace.Trace.Info(wellevex.Localization.Localizer.Localize("CompilationSuccessVB"))

                    Dim _assembly As Reflection.Assembly = results.CompiledAssembly
                    ' CreateInstance needs a public type named exactly AgentScript with no
                    ' namespace. Otherwise it returns Nothing and the failure branch below runs.
                    Script = _assembly.CreateInstance("AgentScript")
                    If Script Is Nothing Then
                        Script = New myCCAgentScript
                        Dim FailEvent As New CompileFailedEventArgs With {.DefaultScript = Script}
                        FailEvent.Errors.Add(New CodeDom.Compiler.CompilerError With {.Column = 0, .Line = 0, .IsWarning = True, .ErrorNumber = "0", .ErrorText = "Wrong Class Name. Use AgentScript as Class Name"})
                        RaiseEvent CompilationFailed(Me, FailEvent)
                    Else
                        RaiseEvent CompilationSuccess(Me, New CompileSuccessEventArgs With {.Script = Script})
                    End If
                Else
                    ' Each compiler error or warning is appended to the trace text, one per line,
                    ' and also added to the event args for handlers.
                    Script = New myCCAgentScript
                    Dim FailEvent As New CompileFailedEventArgs With {.DefaultScript = Script}
                    Dim data As String = ""
                    For Each compileerror As CodeDom.Compiler.CompilerError In results.Errors
                        data &= compileerror.ToString & System.Environment.NewLine
                        FailEvent.Errors.Add(compileerror)
                    Next
                    VellaTo.GeneralTrace.Trace.Error(wellevex.Localization.Localizer.Localize("CompilationFailedVB"), System.Environment.NewLine, data)
                    RaiseEvent CompilationFailed(Me, FailEvent)
                End If
            End If
        Else
            VellaTo.GeneralTrace.Trace.Info("No Script provided")
        End If
    End Sub

    ''' <summary>
    ''' Returns True at the first reference with the same file name, ignoring case. An empty
    ''' reference list returns False, so the caller adds the file.
    ''' </summary>
    Private Function HasAssembly(ByVal assembly As String, ByVal parameters As CodeDom.Compiler.CompilerParameters) As Boolean
        Dim filename As New FileInfo(assembly)
        For Each param As String In parameters.ReferencedAssemblies
            ' The match compares the file name only, so "Foo.dll" matches "C:\bin\Foo.dll".
            If String.Equals(Path.GetFileName(param), filename.Name, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next
        Return False
    End Function
End Class
