' Ersatz für FEMAP (Stand-in, kein Nachbau des FEA-Programms): hält ein Modell im Speicher, liest es
' aus der Textdatei, die FEMAP_MODEL nennt, und schreibt es bei jedem feAppUnLock dorthin zurück.
' Es kennt nur die Aufrufe, die die winLIFE-Programme machen (siehe README.md).

''' <summary>Das laufende FEMAP mit seinem offenen Modell.</summary>
<ComVisible(True), ProgId("femap.model")>
Public Class model
    Public Const FE_OK As Integer = -1
    Public Const FE_CANCEL As Integer = 2
    Public Const FE_NOT_EXIST As Integer = 4

    Friend Datei As String
    Public feAppVersion As Integer = 1141
    Public ExePath As String = ""
    Friend Knoten As New SortedDictionary(Of Integer, Double())
    Friend Elemente As New SortedDictionary(Of Integer, Elementdaten)
    Friend Eigenschaften As New SortedDictionary(Of Integer, Eigenschaftsdaten)
    Friend Materialien As New SortedDictionary(Of Integer, String)
    Friend Gruppen As New SortedDictionary(Of Integer, Gruppendaten)
    Friend Ausgabesaetze As New SortedDictionary(Of Integer, Ausgabesatzdaten)
    Friend Ansichten As New List(Of Integer())
    Friend Menues As New List(Of Menueeintrag)
    Friend Befehle As New List(Of String())
    Friend Sets As New Dictionary(Of Integer, feSet)
    ' Set-IDs liegen über allen Entitäts-IDs der Programme (höchstens 999999), damit feDelete ein Set
    ' und eine einzelne Entität nicht verwechselt.
    Friend NaechsteSetID As Integer = 1000001

    Public Sub New(ByVal modelldatei As String)
        Datei = modelldatei
        For Each zeile As String In File.ReadAllLines(Datei)
            If zeile.Contains("#") Then zeile = zeile.Substring(0, zeile.IndexOf("#"))
            Dim f As String() = zeile.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If f.Length = 0 Then Continue For
            Select Case f(0)
                Case "version" : feAppVersion = CInt(f(1))
                Case "exepath" : ExePath = Rest(zeile, 1)
                Case "node" : Knoten(CInt(f(1))) = New Double() {Zahl(f(2)), Zahl(f(3)), Zahl(f(4))}
                Case "elem"
                    Dim el As New Elementdaten With {.Typ = CInt(f(2)), .Topologie = CInt(f(3)), .PropID = CInt(f(4))}
                    For i As Integer = 5 To f.Length - 1
                        el.Knoten(i - 5) = CInt(f(i))
                    Next
                    Elemente(CInt(f(1))) = el
                Case "prop"
                    Dim p As New Eigenschaftsdaten With {.Typ = CInt(f(2)), .MatlID = CInt(f(3)), .Titel = Rest(zeile, 5)}
                    p.Werte(0) = Zahl(f(4))
                    Eigenschaften(CInt(f(1))) = p
                Case "matl" : Materialien(CInt(f(1))) = Rest(zeile, 2)
                Case "group" : Gruppen(CInt(f(1))) = New Gruppendaten With {.Titel = Rest(zeile, 2)}
                Case "groupnodes", "groupelems"
                    Dim ziel As SortedSet(Of Integer) = If(f(0) = "groupnodes", Gruppen(CInt(f(1))).Knoten, Gruppen(CInt(f(1))).Elemente)
                    For i As Integer = 2 To f.Length - 1
                        ziel.Add(CInt(f(i)))
                    Next
                Case "outset" : Ausgabesaetze(CInt(f(1))) = New Ausgabesatzdaten With {.Titel = Rest(zeile, 2)}
                Case "vector" : Ausgabesaetze(CInt(f(1))).Vektoren(CInt(f(2))) = New Ausgabevektor With {.Titel = Rest(zeile, 3)}
                Case "value" : Ausgabesaetze(CInt(f(1))).Vektoren(CInt(f(2))).Werte(CInt(f(3))) = Zahl(f(4))
                Case "view" : Ansichten.Add(New Integer() {CInt(f(1)), CInt(f(2)), CInt(f(3)), CInt(f(4)), CInt(f(5))})
                Case "menu" : Menues.Add(New Menueeintrag With {.ID = CInt(f(1)), .Eltern = CInt(f(2)), .Sichtbar = CInt(f(3)) <> 0, .Titel = Rest(zeile, 4)})
                Case "command"
                    Dim t As String() = Rest(zeile, 2).Split("|"c)
                    Befehle.Add(New String() {f(1), t(0), t(1)})
            End Select
        Next
    End Sub

    ''' <summary>Der Text ab dem Feld nr bis zum Zeilenende (Titel dürfen Blanks enthalten).</summary>
    Private Shared Function Rest(ByVal zeile As String, ByVal nr As Integer) As String
        Dim teile As String() = zeile.Trim().Split(New Char() {" "c}, nr + 1, StringSplitOptions.RemoveEmptyEntries)
        Return If(teile.Length > nr, teile(nr).Trim(), "")
    End Function

    Friend Shared Function Zahl(ByVal text As String) As Double
        Return Double.Parse(text, CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Text(ByVal wert As Double) As String
        Return wert.ToString("R", CultureInfo.InvariantCulture)
    End Function

    Private Sub Speichern()
        If Datei Is Nothing Then Exit Sub
        Dim z As New List(Of String)
        z.Add("version " & feAppVersion)
        If ExePath <> "" Then z.Add("exepath " & ExePath)
        For Each k In Knoten
            z.Add("node " & k.Key & " " & Text(k.Value(0)) & " " & Text(k.Value(1)) & " " & Text(k.Value(2)))
        Next
        For Each e In Elemente
            Dim n As Integer = 19
            Do While n > 0 AndAlso e.Value.Knoten(n) = 0
                n -= 1
            Loop
            Dim slots As New List(Of String)
            For i As Integer = 0 To n
                slots.Add(e.Value.Knoten(i).ToString())
            Next
            z.Add("elem " & e.Key & " " & e.Value.Typ & " " & e.Value.Topologie & " " & e.Value.PropID & " " & String.Join(" ", slots))
        Next
        For Each p In Eigenschaften
            z.Add("prop " & p.Key & " " & p.Value.Typ & " " & p.Value.MatlID & " " & Text(p.Value.Werte(0)) & " " & p.Value.Titel)
        Next
        For Each m In Materialien
            z.Add("matl " & m.Key & " " & m.Value)
        Next
        For Each g In Gruppen
            z.Add("group " & g.Key & " " & g.Value.Titel)
            If g.Value.Knoten.Count > 0 Then z.Add("groupnodes " & g.Key & " " & String.Join(" ", g.Value.Knoten))
            If g.Value.Elemente.Count > 0 Then z.Add("groupelems " & g.Key & " " & String.Join(" ", g.Value.Elemente))
        Next
        For Each s In Ausgabesaetze
            z.Add("outset " & s.Key & " " & s.Value.Titel)
            For Each v In s.Value.Vektoren
                z.Add("vector " & s.Key & " " & v.Key & " " & v.Value.Titel)
                For Each w In v.Value.Werte
                    z.Add("value " & s.Key & " " & v.Key & " " & w.Key & " " & Text(w.Value))
                Next
            Next
        Next
        For Each a In Ansichten
            z.Add("view " & String.Join(" ", a))
        Next
        For Each m In Menues
            z.Add("menu " & m.ID & " " & m.Eltern & " " & If(m.Sichtbar, 1, 0) & " " & m.Titel)
        Next
        For Each b In Befehle
            z.Add("command " & b(0) & " " & b(1) & "|" & b(2))
        Next
        File.WriteAllLines(Datei, z)
    End Sub

#Region "Anwendung"
    ''' <summary>
    ''' In this stub feAppLock locks nothing and returns FE_OK at once, whereas FEMAP blocks its
    ''' user interface until feAppUnLock is called.
    ''' </summary>
    Public Function feAppLock() As Integer
        Return FE_OK
    End Function

    ''' <summary>
    ''' Unlike FEMAP, where feAppUnLock only releases the lock, this stub also writes the whole
    ''' model back to the FEMAP_MODEL file on every call.
    ''' </summary>
    Public Function feAppUnLock() As Integer
        Speichern()
        Return FE_OK
    End Function

    ''' <summary>
    ''' The message goes to the console, with the severity in brackets, instead of to FEMAP's
    ''' Messages window.
    ''' </summary>
    Public Function feAppMessage(ByVal severity As Integer, ByVal message As String) As Integer
        Console.WriteLine("[" & severity & "] " & message)
        Return FE_OK
    End Function

    ''' <summary>
    ''' In this stub rebuild, redraw and regenerate do nothing and always report FE_OK, while FEMAP
    ''' actually updates the model and its graphics.
    ''' </summary>
    Public Function feFileRebuild(ByVal a As Boolean, ByVal b As Boolean) As Integer
        Return FE_OK
    End Function

    Public Function feViewRedraw(ByVal viewID As Integer) As Integer
        Return FE_OK
    End Function

    Public Function feViewRegenerate(ByVal viewID As Integer) As Integer
        Return FE_OK
    End Function

    Public Function feAppGetActiveView(ByRef viewID As Integer) As Integer
        If Ansichten.Count = 0 Then Return FE_NOT_EXIST
        viewID = Ansichten(0)(0)
        Return FE_OK
    End Function
#End Region

#Region "Objekte"
    Public ReadOnly Property feSet As Object
        Get
            Return New feSet(Me)
        End Get
    End Property

    Public ReadOnly Property feNode As Object
        Get
            Return New feNode(Me)
        End Get
    End Property

    Public ReadOnly Property feElem As Object
        Get
            Return New feElem(Me)
        End Get
    End Property

    Public ReadOnly Property feProp As Object
        Get
            Return New feProp(Me)
        End Get
    End Property

    Public ReadOnly Property feMatl As Object
        Get
            Return New feMatl(Me)
        End Get
    End Property

    Public ReadOnly Property feGroup As Object
        Get
            Return New feGroup(Me)
        End Get
    End Property

    Public ReadOnly Property feView As Object
        Get
            Return New feView(Me)
        End Get
    End Property

    Public ReadOnly Property feOutputSet As Object
        Get
            Return New feOutputSet(Me)
        End Get
    End Property

    Public ReadOnly Property feOutput As Object
        Get
            Return New feOutput(Me)
        End Get
    End Property
#End Region

#Region "Modell bearbeiten"
    ''' <summary>Die IDs einer Entitätsart: 7 Knoten, 8 Elemente, 11 Eigenschaften, 24 Gruppen.</summary>
    Friend Function Entitaeten(ByVal typ As Integer) As ICollection(Of Integer)
        ' Only the node, element, property and group codes are known here. Every other entity type
        ' that FEMAP supports gives an empty list in this stub.
        Select Case typ
            Case 7 : Return Knoten.Keys
            Case 8 : Return Elemente.Keys
            Case 11 : Return Eigenschaften.Keys
            Case 24 : Return Gruppen.Keys
        End Select
        Return New List(Of Integer)
    End Function

    ''' <summary>n ist ein Set, wenn es eines mit dieser ID gibt, sonst die einzelne Entität n.</summary>
    Public Function feDelete(ByVal typ As Integer, ByVal n As Integer) As Integer
        Dim ids As New List(Of Integer)
        If Sets.ContainsKey(n) Then ids.AddRange(Sets(n).Inhalt) Else ids.Add(n)
        Dim geloescht As Boolean = False
        For Each id As Integer In ids
            ' Types other than 7, 8, 11 and 24 delete nothing and return FE_NOT_EXIST, so
            ' materials, for example, cannot be deleted through this stub as they can in FEMAP.
            Select Case typ
                Case 7 : geloescht = Knoten.Remove(id) Or geloescht
                Case 8 : geloescht = Elemente.Remove(id) Or geloescht
                Case 11 : geloescht = Eigenschaften.Remove(id) Or geloescht
                Case 24 : geloescht = Gruppen.Remove(id) Or geloescht
            End Select
        Next
        Return If(geloescht, FE_OK, FE_NOT_EXIST)
    End Function

    ''' <summary>Neue Elemente vom Typ der Eigenschaft: auf jeder freien Fläche der Solids und an jeder
    ''' freien Kante der Platten aus dem Elementset, deren Knoten im Knotenset liegen.</summary>
    Public Function feMeshEdgeMembers(ByVal elemSetID As Integer, ByVal nodeSetID As Integer, ByVal propID As Integer, ByVal vecBase As Object) As Integer
        ' The orientation argument vecBase is ignored in this stub.
        If Not Sets.ContainsKey(elemSetID) OrElse Not Eigenschaften.ContainsKey(propID) Then Return FE_NOT_EXIST
        Dim domaene As SortedSet(Of Integer) = If(Sets.ContainsKey(nodeSetID), Sets(nodeSetID).Inhalt, New SortedSet(Of Integer)(Knoten.Keys))
        Dim flaechen As New Dictionary(Of String, List(Of Integer()))
        For Each id As Integer In Sets(elemSetID).Inhalt
            If Not Elemente.ContainsKey(id) Then Continue For
            Dim el As Elementdaten = Elemente(id)
            For Each f As Integer() In Elementdaten.Flaechen(el)
                Dim nodes As Integer() = Array.ConvertAll(f, Function(s) el.Knoten(s))
                Dim schluessel As Integer() = CType(nodes.Clone(), Integer())
                Array.Sort(schluessel)
                Dim k As String = String.Join(",", schluessel)
                If Not flaechen.ContainsKey(k) Then flaechen(k) = New List(Of Integer())
                flaechen(k).Add(nodes)
            Next
        Next
        Dim typ As Integer = Eigenschaften(propID).Typ
        For Each f In flaechen.Values
            If f.Count <> 1 OrElse Not Array.TrueForAll(f(0), Function(n) domaene.Contains(n)) Then Continue For
            Dim neu As New Elementdaten With {.Typ = typ, .PropID = propID}
            neu.Topologie = If(f(0).Length = 2, 0, If(f(0).Length = 3, 2, 4))
            f(0).CopyTo(neu.Knoten, 0)
            Elemente(If(Elemente.Count = 0, 1, Elemente.Keys.Max() + 1)) = neu
        Next
        Return FE_OK
    End Function

    ''' <summary>Die Elemente des Sets übernehmen die Eigenschaft und ihren Typ.</summary>
    Public Function feModifyElemType(ByVal setID As Integer, ByVal propID As Integer, ByVal offsetOnAxis As Integer, ByVal coordSys As Integer, ByVal vec As Object) As Integer
        ' offsetOnAxis, coordSys and vec are ignored in this stub. Only the property ID and the
        ' element type change.
        If Not Sets.ContainsKey(setID) OrElse Not Eigenschaften.ContainsKey(propID) Then Return FE_NOT_EXIST
        For Each id As Integer In Sets(setID).Inhalt
            If Elemente.ContainsKey(id) Then
                Elemente(id).PropID = propID
                Elemente(id).Typ = Eigenschaften(propID).Typ
            End If
        Next
        Return FE_OK
    End Function
#End Region

#Region "Menüs und Benutzerbefehle"
    Private Function Menueliste(ByVal eltern As Integer) As List(Of Menueeintrag)
        Return Menues.FindAll(Function(m) m.Eltern = eltern)
    End Function

    ''' <summary>
    ''' The toolbar name is ignored, and the top-level entries of the single shared menu list come
    ''' back whatever toolbar is asked for. separator is always False, unlike FEMAP, where real
    ''' separators are reported.
    ''' </summary>
    Public Function feGetToolbarCommands(ByVal toolbar As String, ByRef count As Integer, ByRef ids As Object, ByRef visible As Object, ByRef separator As Object, ByRef titles As Object) As Integer
        Dim liste As List(Of Menueeintrag) = Menueliste(0)
        count = liste.Count
        ids = liste.ConvertAll(Function(m) m.ID).ToArray()
        visible = liste.ConvertAll(Function(m) m.Sichtbar).ToArray()
        separator = liste.ConvertAll(Function(m) False).ToArray()
        titles = liste.ConvertAll(Function(m) m.Titel).ToArray()
        Return FE_OK
    End Function

    Public Function feGetToolbarSubCommands(ByVal menuID As Integer, ByRef count As Integer, ByRef ids As Object, ByRef visible As Object, ByRef titles As Object) As Integer
        Dim liste As List(Of Menueeintrag) = Menueliste(menuID)
        count = liste.Count
        ids = liste.ConvertAll(Function(m) m.ID).ToArray()
        visible = liste.ConvertAll(Function(m) m.Sichtbar).ToArray()
        titles = liste.ConvertAll(Function(m) m.Titel).ToArray()
        Return FE_OK
    End Function

    Private Function NeuerMenueeintrag(ByVal eltern As Integer, ByVal titel As String) As Integer
        Dim id As Integer = 1
        For Each m In Menues
            id = Math.Max(id, m.ID + 1)
        Next
        Menues.Add(New Menueeintrag With {.ID = id, .Eltern = eltern, .Sichtbar = True, .Titel = titel})
        Return id
    End Function

    ''' <summary>
    ''' The toolbar name and position are ignored in this stub. The submenu is always appended at
    ''' the top level with the next free menu ID.
    ''' </summary>
    Public Function feAddToolbarSubmenu(ByVal toolbar As String, ByVal position As Integer, ByVal title As String, ByRef submenuID As Integer) As Integer
        submenuID = NeuerMenueeintrag(0, title)
        Return FE_OK
    End Function

    Public Function feSetToolbarCommandVisible(ByVal toolbar As String, ByVal commandID As Integer, ByVal visible As Boolean) As Integer
        Dim m As Menueeintrag = Menues.Find(Function(e) e.ID = commandID)
        If m Is Nothing Then Return FE_NOT_EXIST
        m.Sichtbar = visible
        Return FE_OK
    End Function

    ''' <summary>Ein Benutzerbefehl mit schon vorhandenem Titel wird ersetzt, nicht verdoppelt.</summary>
    Public Function feAddUserCommand(ByVal title As String, ByVal command As String, ByVal args As String, ByVal startDir As String) As Integer
        ' args and startDir are ignored and not stored in this stub. Only the title and the
        ' command line are kept.
        Dim b As String() = Befehle.Find(Function(e) e(1) = title)
        If b Is Nothing Then
            b = New String() {(Befehle.Count + 1).ToString(), title, command}
            Befehle.Add(b)
        End If
        b(2) = command
        Return CInt(b(0))
    End Function

    Public Function feAddToolbarSubmenuUserCommand(ByVal submenuID As Integer, ByVal position As Integer, ByVal title As String, ByVal tooltip As String, ByRef commandID As Integer) As Integer
        ' The position and tooltip are ignored in this stub. The command is appended under the
        ' submenu as a visible entry.
        If Not Menues.Exists(Function(m) m.ID = submenuID) Then Return FE_NOT_EXIST
        commandID = NeuerMenueeintrag(submenuID, title)
        Return FE_OK
    End Function
#End Region

End Class

Friend Class Elementdaten
    Public Typ, Topologie, PropID As Integer
    Public Knoten(19) As Integer

    ''' <summary>Flächen (Solids, nach außen orientiert) oder Kanten (Platten) als Knotenplätze.</summary>
    Public Shared Function Flaechen(ByVal el As Elementdaten) As Integer()()
        Select Case el.Topologie
            Case 6 : Return {New Integer() {0, 2, 1}, New Integer() {0, 1, 4}, New Integer() {1, 2, 4}, New Integer() {2, 0, 4}}
            Case 7 : Return {New Integer() {0, 2, 1}, New Integer() {3, 4, 5}, New Integer() {0, 1, 4, 3}, New Integer() {1, 2, 5, 4}, New Integer() {2, 0, 3, 5}}
            Case 8 : Return {New Integer() {0, 3, 2, 1}, New Integer() {4, 5, 6, 7}, New Integer() {0, 1, 5, 4}, New Integer() {1, 2, 6, 5}, New Integer() {2, 3, 7, 6}, New Integer() {3, 0, 4, 7}}
            Case 2 : Return {New Integer() {0, 1}, New Integer() {1, 2}, New Integer() {2, 0}}
            Case 4 : Return {New Integer() {0, 1}, New Integer() {1, 2}, New Integer() {2, 3}, New Integer() {3, 0}}
        End Select
        Return New Integer()() {}
    End Function
End Class

Friend Class Eigenschaftsdaten
    Public Typ, MatlID As Integer
    Public Titel As String = ""
    Public Werte(9) As Double
End Class

Friend Class Gruppendaten
    Public Titel As String = ""
    Public Knoten As New SortedSet(Of Integer)
    Public Elemente As New SortedSet(Of Integer)
End Class

Friend Class Ausgabevektor
    Public Titel As String = ""
    Public Werte As New SortedDictionary(Of Integer, Double)
End Class

Friend Class Ausgabesatzdaten
    Public Titel As String = ""
    Public Vektoren As New SortedDictionary(Of Integer, Ausgabevektor)
End Class

Friend Class Menueeintrag
    Public ID, Eltern As Integer
    Public Sichtbar As Boolean
    Public Titel As String
End Class
