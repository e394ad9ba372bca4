''' <summary>Startet ein bereitgestelltes Programm über seinen Einstiegspunkt, so wie ein Benutzer es startet,
''' und bedient es nebenher aus einem zweiten Thread: Meldungen lesen und schließen, Felder füllen,
''' Knöpfe drücken, Dateidialoge beantworten.</summary>
Public Class Programm
    Public Ausgabe As New StringWriter
    Private Fehler As Exception

    ''' <summary>exe relativ zu stage/; eingabe: die Zeilen, die FEMAPs Auswahl (Select) liest.</summary>
    Public Shared Function Starte(ByVal exe As String, ByVal bedienung As Action(Of Programm), Optional ByVal eingabe As String = "") As Programm
        Dim p As New Programm
        Dim echt As TextWriter = Console.Out
        Console.SetIn(New StringReader(eingabe))
        Console.SetOut(p.Ausgabe)
        Dim t As New Thread(Sub()
                                ' Aufrufe aus diesem Thread laufen mit der Kultur des Programms, nicht mit der des Tests
                                ExecutionContext.SuppressFlow()
                                Try
                                    bedienung(p)
                                Catch ex As Exception
                                    echt.WriteLine(p.Ausgabe.ToString() & ex.ToString())
                                    Environment.Exit(1)
                                End Try
                            End Sub)
        t.IsBackground = True
        t.Start()
        Dim einstieg As MethodInfo = Assembly.LoadFrom(Path.Combine(Bereit, exe)).EntryPoint
        einstieg.Invoke(Nothing, If(einstieg.GetParameters().Length = 0, Nothing, New Object() {New String() {}}))
        Pruefe(t.Join(20000), "die Bedienung endet nicht")
        Console.SetOut(echt)
        Console.Write(p.Ausgabe.ToString())
        Return p
    End Function

    Private Shared Function Warte(Of T As Class)(ByVal suche As Func(Of T), ByVal was As String) As T
        For i As Integer = 1 To 200
            Try
                Dim gefunden As T = suche()
                If gefunden IsNot Nothing Then Return gefunden
            Catch ex As InvalidOperationException
            End Try
            Thread.Sleep(100)
        Next
        Throw New Exception("nicht erschienen: " & was)
    End Function

    Public Sub WarteBis(ByVal bedingung As Func(Of Boolean), ByVal was As String)
        Warte(Function() If(bedingung(), was, Nothing), was)
    End Sub

    Private Shared Function OffenesFormular(ByVal passt As Func(Of Form, Boolean)) As Form
        For Each f As Form In Application.OpenForms
            If f.Visible AndAlso passt(f) Then Return f
        Next
        Return Nothing
    End Function

    Public Function Formular(ByVal name As String) As Form
        Return Warte(Function() OffenesFormular(Function(f) f.Name = name), name)
    End Function

    ''' <summary>Wartet auf die nächste Meldung (MsgBox), gibt ihren Text zurück und schließt sie mit OK.</summary>
    Public Function Meldung() As String
        Dim box As Form = Warte(Function() OffenesFormular(Function(f) f.GetType().Name = "MessageBoxForm"), "Meldung")
        Dim text As String = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
        box.BeginInvoke(New Action(Sub() box.DialogResult = DialogResult.OK))
        Warte(Function() If(box.Visible, Nothing, box), "Meldung geschlossen")
        Return text
    End Function

    Public Function Feld(ByVal f As Form, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    Public Sub Setze(ByVal f As Form, ByVal name As String, ByVal text As String)
        f.Invoke(New Action(Sub() Feld(f, name).Text = text))
    End Sub

    ''' <summary>Hakt ein Kästchen oder einen Optionsknopf an (oder ab).</summary>
    Public Sub Haken(ByVal f As Form, ByVal name As String, Optional ByVal wert As Boolean = True)
        f.Invoke(New Action(Sub() CObj(Feld(f, name)).Checked = wert))
    End Sub

    ''' <summary>Drückt einen Knopf; ohne zu warten, denn sein Handler kann eine Meldung zeigen.</summary>
    Public Sub Klicke(ByVal f As Form, ByVal name As String)
        Warte(Function() If(f.Enabled, f, Nothing), name & " bedienbar")
        f.BeginInvoke(New Action(Sub() CType(Feld(f, name), Button).PerformClick()))
    End Sub

    Public Sub Waehle(ByVal f As Form, ByVal name As String, ByVal index As Integer)
        f.BeginInvoke(New Action(Sub() CType(Feld(f, name), ListBox).SetSelected(index, True)))
    End Sub

    ''' <summary>Beantwortet den Speichern-Dialog mit dem Dateinamen.</summary>
    Public Sub Speichere(ByVal datei As String)
        Dim dialog As Form = Warte(Function() OffenesFormular(Function(f) f.GetType().Name = "DialogForm"), "Dateidialog")
        Dim besitzer As Object = dialog.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
        Dim name As ComboBox = CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(besitzer), ComboBox)
        Dim knopf As Button = CType(GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(besitzer), Button)
        dialog.BeginInvoke(New Action(Sub()
                                          name.Text = datei
                                          knopf.PerformClick()
                                      End Sub))
    End Sub
End Class
