''' <summary>
''' Attaches to a running FEMAP session, installs the winLIFE tools below its program folder through
''' Makros_in_FEMAP_einbinden.Einbinden, and reports the outcome in two labels. Main calls
''' Form2Laden before Application.Run, so all of the work runs before the message loop starts. The
''' OK button appears only once setup has finished or failed, and it ends the program.
''' </summary>
Public Class Form2
    <STAThread()> _
    Shared Sub Main()
        Dim Form2 As New Form2
        Form2.Form2Laden()
        Application.Run(Form2)
    End Sub

    Public Sub Form2Laden()

        Dim Makros_in_FEMAP_einbinden As New Makros_in_FEMAP_einbinden
        Dim femap As Object = Nothing
        Dim pfad$ = ""

        'Aufrufen von Femap überwachen
        lblsuchen.Text = "Suche FEMAP Installation"
        ' The form is shown by hand because Application.Run has not started yet; otherwise the
        ' status text would stay invisible during the work.
        Me.Show()
        cmdfertigOK.Hide()
        lblDateipfad.Hide()
        Me.Cursor = Cursors.WaitCursor

        Try
            ' With an empty path, GetObject only attaches to an instance that is already running.
            ' Any failure is swallowed and leaves femap as Nothing.
            femap = GetObject(, "femap.model") 'funktioniert nur, wenn Femap aufgerufen wurde.
        Catch
        End Try

        If IsNothing(femap) Then
            lblsuchen.Hide()
            lblDateipfad.Show()
            lblDateipfad.Text = "F E H L E R: FEMAP ist nicht gestartet! " & _
                                "Starten Sie diese Anwendung mit den gleichen Benutzerrechten wie FEMAP."
            Me.Cursor = Cursors.Default
            cmdfertigOK.Show()
            Exit Sub
        End If

        pfad = femap.ExePath

        If pfad <> "" Then
            ' ExePath is joined without a separator, so it must end with one: "C:\FEMAP\" gives
            ' "C:\FEMAP\winLIFE\".
            pfad = femap.ExePath & "winLIFE\"
            Makros_in_FEMAP_einbinden.Einbinden(femap, pfad)
            lblDateipfad.Show()
            lblsuchen.Show()
            lblsuchen.Text = "Fertig, winLIFE ist nun in FEMAP integriert"
            lblDateipfad.Text = "Die winLIFE Dateien befinden sich im Verzeichnis " & pfad
        Else
            lblsuchen.Hide()
            lblDateipfad.Show()
            lblDateipfad.Text = "!! Keine Femap Installation gefunden  !!"
        End If

        Me.Cursor = Cursors.Default
        cmdfertigOK.Show()
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' End stops the whole process at once.
    ''' </summary>
    Private Sub cmdfertigOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdfertigOK.Click
        End
    End Sub
End Class
