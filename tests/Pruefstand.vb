''' <summary>Startet jeden Test (jede öffentliche Methode eines Moduls *Tests) in einem eigenen Mono-Prozess,
''' denn die Programme beenden sich mit Application.Exit oder End; schließt mit "N passed, N failed".</summary>
Module Pruefstand
    ''' <summary>
    ''' Four directory levels above the test assembly's folder.
    ''' </summary>
    Public ReadOnly Wurzel As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(Pruefstand).Assembly.Location), "../../../.."))
    Public ReadOnly Bereit As String = Path.Combine(Wurzel, "stage")

    Function Main(ByVal args As String()) As Integer
        Dim tests As New List(Of MethodInfo)
        For Each t As Type In GetType(Pruefstand).Assembly.GetTypes()
            ' Public, static, declared-only methods of types whose names end in "Tests"; the
            ' private helpers in those modules are left out.
            If t.Name.EndsWith("Tests") Then tests.AddRange(t.GetMethods(BindingFlags.Public Or BindingFlags.Static Or BindingFlags.DeclaredOnly))
        Next
        ' A dotted argument is one test's full name: the child process runs it in-process, and an
        ' exception gives it a non-zero exit code.
        If args.Length = 1 AndAlso args(0).Contains(".") Then
            tests.Find(Function(m) m.DeclaringType.Name & "." & m.Name = args(0)).Invoke(Nothing, Nothing)
            Return 0
        End If
        Dim bestanden As Integer = 0, fehlgeschlagen As Integer = 0
        For Each m As MethodInfo In tests
            Dim name As String = m.DeclaringType.Name & "." & m.Name
            ' Any other single argument filters the tests by substring, for example "Oberfl".
            If args.Length = 1 AndAlso Not name.Contains(args(0)) Then Continue For
            ' Each test runs in a fresh mono process of this same assembly, with the test name as
            ' its argument.
            Dim info As New ProcessStartInfo("mono", "--debug """ & GetType(Pruefstand).Assembly.Location & """ " & name) With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
            info.EnvironmentVariables("MONO_IOMAP") = "all"
            info.EnvironmentVariables("MONO_PATH") = Path.Combine(Bereit, "femap")
            Dim p As Process = Process.Start(info)
            ' Both streams are read asynchronously before waiting, so a full pipe cannot block the
            ' child.
            Dim fehler As Threading.Tasks.Task(Of String) = p.StandardError.ReadToEndAsync()
            Dim ausgabe As Threading.Tasks.Task(Of String) = p.StandardOutput.ReadToEndAsync()
            ' After 120 s the child is killed and reported with "(Zeit überschritten)".
            Dim fertig As Boolean = p.WaitForExit(120000)
            If Not fertig Then p.Kill()
            ' Waits again after Kill, so that the process has really exited before its output is
            ' used.
            p.WaitForExit()
            If fertig AndAlso p.ExitCode = 0 Then
                bestanden += 1
                Console.WriteLine("ok     " & name)
            Else
                fehlgeschlagen += 1
                Console.WriteLine("FEHLER " & name & If(fertig, "", " (Zeit überschritten)") & vbLf & ausgabe.Result & fehler.Result)
            End If
        Next
        Console.WriteLine(bestanden & " passed, " & fehlgeschlagen & " failed")
        Return If(fehlgeschlagen = 0, 0, 1)
    End Function

    Public Sub Pruefe(ByVal bedingung As Boolean, ByVal text As String)
        If Not bedingung Then Throw New Exception("Prüfung fehlgeschlagen: " & text)
    End Sub

    Public Sub Gleich(ByVal erwartet As Object, ByVal ist As Object, ByVal text As String)
        ' Object.Equals treats two Nothing values as equal, so Gleich(Nothing, Modell.Satz(...))
        ' passes when the record is absent.
        Pruefe(Object.Equals(erwartet, ist), text & ": erwartet <" & CStr(erwartet) & ">, ist <" & CStr(ist) & ">")
    End Sub
End Module
