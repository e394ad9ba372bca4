' Ersatz für FEMAP (Stand-in): die Objekte, die die Programme vom Modell holen (Sets, Knoten, Elemente,
' Eigenschaften, Materialien, Gruppen, Ansichten, Ergebnisse), mit den Aufrufen, die sie machen.

''' <summary>Eine Menge von IDs; Regeln füllen sie aus dem Modell, First/Next gehen sie aufsteigend durch.</summary>
Public Class feSet
    Private ReadOnly m As model
    Friend Inhalt As New SortedSet(Of Integer)
    Private Zeiger As Integer
    Public ReadOnly ID As Integer

    Friend Sub New(ByVal modell As model)
        m = modell
        ID = m.NaechsteSetID
        m.NaechsteSetID += 1
        m.Sets(ID) = Me
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return Inhalt.Count
        End Get
    End Property

    Public Function First() As Integer
        Zeiger = 0
        Return [Next]()
    End Function

    Public Function [Next]() As Integer
        For Each id As Integer In Inhalt
            If id > Zeiger Then
                Zeiger = id
                Return id
            End If
        Next
        Zeiger = Integer.MaxValue
        Return 0
    End Function

    Public Function Reset() As Integer
        Zeiger = 0
        Return model.FE_OK
    End Function

    Public Function Clear() As Integer
        Inhalt.Clear()
        Zeiger = 0
        Return model.FE_OK
    End Function

    Public Function Add(ByVal id As Integer) As Integer
        Inhalt.Add(id)
        Return model.FE_OK
    End Function

    Public Function Remove(ByVal id As Integer) As Integer
        Return If(Inhalt.Remove(id), model.FE_OK, model.FE_NOT_EXIST)
    End Function

    Public Function AddSet(ByVal setID As Integer) As Integer
        If Not m.Sets.ContainsKey(setID) Then Return model.FE_NOT_EXIST
        Inhalt.UnionWith(m.Sets(setID).Inhalt)
        Return model.FE_OK
    End Function

    Public Function AddAll(ByVal typ As Integer) As Integer
        Inhalt.UnionWith(m.Entitaeten(typ))
        Return model.FE_OK
    End Function

    ''' <summary>Fügt hinzu, was beide Sets enthalten.</summary>
    Public Function AddCommon(ByVal setA As Integer, ByVal setB As Integer) As Integer
        If Not m.Sets.ContainsKey(setA) OrElse Not m.Sets.ContainsKey(setB) Then Return model.FE_NOT_EXIST
        For Each id As Integer In m.Sets(setA).Inhalt
            If m.Sets(setB).Inhalt.Contains(id) Then Inhalt.Add(id)
        Next
        Return model.FE_OK
    End Function

    Public Function AddGroup(ByVal typ As Integer, ByVal groupID As Integer) As Integer
        If Not m.Gruppen.ContainsKey(groupID) Then Return model.FE_NOT_EXIST
        Inhalt.UnionWith(If(typ = 7, m.Gruppen(groupID).Knoten, m.Gruppen(groupID).Elemente))
        Return model.FE_OK
    End Function

    ''' <summary>20 Knoten auf Element, 21 Element nach ID, 23 Elemente nach Eigenschaft, 24 nach Typ,
    ''' 25 Elemente an einem Knoten, 31 Eigenschaften der Elemente, 33 Eigenschaften nach Typ.</summary>
    Public Function AddRule(ByVal wert As Integer, ByVal regel As Integer) As Integer
        Dim vorher As Integer = Inhalt.Count
        Select Case regel
            Case 20
                If m.Elemente.ContainsKey(wert) Then
                    For Each n As Integer In m.Elemente(wert).Knoten
                        If n <> 0 Then Inhalt.Add(n)
                    Next
                End If
            Case 21
                If m.Elemente.ContainsKey(wert) Then Inhalt.Add(wert)
            Case 23, 24, 25
                For Each e In m.Elemente
                    If (regel = 23 AndAlso e.Value.PropID = wert) OrElse (regel = 24 AndAlso e.Value.Typ = wert) _
                        OrElse (regel = 25 AndAlso Array.IndexOf(e.Value.Knoten, wert) >= 0) Then Inhalt.Add(e.Key)
                Next
            Case 31
                If m.Elemente.ContainsKey(wert) Then Inhalt.Add(m.Elemente(wert).PropID)
            Case 33
                For Each p In m.Eigenschaften
                    If p.Value.Typ = wert Then Inhalt.Add(p.Key)
                Next
            Case Else
                Return model.FE_NOT_EXIST
        End Select
        Return If(Inhalt.Count > vorher, model.FE_OK, model.FE_NOT_EXIST)
    End Function

    Public Function AddSetRule(ByVal setID As Integer, ByVal regel As Integer) As Integer
        If Not m.Sets.ContainsKey(setID) Then Return model.FE_NOT_EXIST
        For Each wert As Integer In New List(Of Integer)(m.Sets(setID).Inhalt)
            AddRule(wert, regel)
        Next
        Return model.FE_OK
    End Function

    ''' <summary>Die Auswahl des Benutzers: zeigt die Aufforderung und liest eine Zeile IDs von der
    ''' Standardeingabe; nur vorhandene Entitäten kommen ins Set.</summary>
    Public Function [Select](ByVal typ As Integer, ByVal leeren As Boolean, ByVal aufforderung As String) As Integer
        If leeren Then Clear()
        Console.WriteLine(aufforderung)
        Dim zeile As String = Console.ReadLine()
        If zeile IsNot Nothing Then
            For Each teil As String In zeile.Split(New Char() {" "c, ","c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                Dim id As Integer
                If Integer.TryParse(teil, id) AndAlso m.Entitaeten(typ).Contains(id) Then Inhalt.Add(id)
            Next
        End If
        Return If(Inhalt.Count > 0, model.FE_OK, model.FE_CANCEL)
    End Function
End Class

Public Class feNode
    Private ReadOnly m As model
    Public x, y, z As Double

    Friend Sub New(ByVal modell As model)
        m = modell
    End Sub

    Public Function [Get](ByVal knotenID As Integer) As Integer
        If Not m.Knoten.ContainsKey(knotenID) Then Return model.FE_NOT_EXIST
        x = m.Knoten(knotenID)(0)
        y = m.Knoten(knotenID)(1)
        z = m.Knoten(knotenID)(2)
        Return model.FE_OK
    End Function
End Class

Public Class feElem
    Private ReadOnly m As model
    Public type, topology, propID As Integer
    Private Slots(19) As Integer

    Friend Sub New(ByVal modell As model)
        m = modell
    End Sub

    Public ReadOnly Property node(ByVal slot As Integer) As Integer
        Get
            Return Slots(slot)
        End Get
    End Property

    Public Function [Get](ByVal elemID As Integer) As Integer
        If Not m.Elemente.ContainsKey(elemID) Then Return model.FE_NOT_EXIST
        Dim el = m.Elemente(elemID)
        type = el.Typ
        topology = el.Topologie
        propID = el.PropID
        Slots = CType(el.Knoten.Clone(), Integer())
        Return model.FE_OK
    End Function
End Class

Public Class feProp
    Private ReadOnly m As model
    Public type, matlID As Integer
    Public title As String = ""
    Private Werte(9) As Double

    Friend Sub New(ByVal modell As model)
        m = modell
    End Sub

    Public Property pval(ByVal i As Integer) As Double
        Get
            Return Werte(i)
        End Get
        Set(ByVal wert As Double)
            Werte(i) = wert
        End Set
    End Property

    Public Function [Get](ByVal propID As Integer) As Integer
        If Not m.Eigenschaften.ContainsKey(propID) Then Return model.FE_NOT_EXIST
        Dim p = m.Eigenschaften(propID)
        type = p.Typ
        matlID = p.MatlID
        title = p.Titel
        Werte = CType(p.Werte.Clone(), Double())
        Return model.FE_OK
    End Function

    Public Function Put(ByVal propID As Integer) As Integer
        m.Eigenschaften(propID) = New Eigenschaftsdaten With {.Typ = type, .MatlID = matlID, .Titel = title, .Werte = CType(Werte.Clone(), Double())}
        Return model.FE_OK
    End Function
End Class

Public Class feMatl
    Private ReadOnly m As model

    Friend Sub New(ByVal modell As model)
        m = modell
    End Sub

    ''' <summary>Anzahl, IDs und Titel der Materialien von minID bis maxID (0: alle).</summary>
    Public Function GetTitleList(ByVal minID As Integer, ByVal maxID As Integer, ByRef count As Integer, ByRef ids As Object, ByRef titles As Object) As Integer
        Return Titelliste(m.Materialien, minID, maxID, count, ids, titles)
    End Function

    Friend Shared Function Titelliste(Of T)(ByVal daten As SortedDictionary(Of Integer, T), ByVal minID As Integer, ByVal maxID As Integer, ByRef count As Integer, ByRef ids As Object, ByRef titles As Object) As Integer
        Dim idListe As New List(Of Integer)
        Dim titelFeld As New List(Of String)
        For Each d In daten
            If (minID = 0 OrElse d.Key >= minID) AndAlso (maxID = 0 OrElse d.Key <= maxID) Then
                idListe.Add(d.Key)
                Dim o As Object = d.Value
                titelFeld.Add(If(TypeOf o Is String, CStr(o), CType(o, Ausgabesatzdaten).Titel))
            End If
        Next
        count = idListe.Count
        ids = idListe.ToArray()
        titles = titelFeld.ToArray()
        Return If(count > 0, model.FE_OK, model.FE_NOT_EXIST)
    End Function
End Class

Public Class feOutputSet
    Private ReadOnly m As model

    Friend Sub New(ByVal modell As model)
        m = modell
    End Sub

    Public Function GetTitleList(ByVal minID As Integer, ByVal maxID As Integer, ByRef count As Integer, ByRef ids As Object, ByRef titles As Object) As Integer
        Return feMatl.Titelliste(m.Ausgabesaetze, minID, maxID, count, ids, titles)
    End Function
End Class

''' <summary>Ein Ergebnisvektor eines Ausgabesatzes; value ist 0, wo kein Wert steht.</summary>
Public Class feOutput
    Private ReadOnly m As model
    Public setID As Integer
    Private Werte As New Dictionary(Of Integer, Double)

    Friend Sub New(ByVal modell As model)
        m = modell
    End Sub

    Public Function [Get](ByVal vectorID As Integer) As Integer
        Werte.Clear()
        If Not m.Ausgabesaetze.ContainsKey(setID) OrElse Not m.Ausgabesaetze(setID).Vektoren.ContainsKey(vectorID) Then Return model.FE_NOT_EXIST
        Werte = New Dictionary(Of Integer, Double)(m.Ausgabesaetze(setID).Vektoren(vectorID).Werte)
        Return model.FE_OK
    End Function

    Public Property value(ByVal entityID As Integer) As Double
        Get
            Return If(Werte.ContainsKey(entityID), Werte(entityID), 0.0)
        End Get
        Set(ByVal wert As Double)
            Werte(entityID) = wert
        End Set
    End Property
End Class

Public Class feGroup
    Private ReadOnly m As model
    Public ID As Integer
    Public title As String = ""
    Private Knoten As New SortedSet(Of Integer)
    Private Elemente As New SortedSet(Of Integer)

    Friend Sub New(ByVal modell As model)
        m = modell
    End Sub

    Public Function SetAdd(ByVal typ As Integer, ByVal setID As Integer) As Integer
        If Not m.Sets.ContainsKey(setID) Then Return model.FE_NOT_EXIST
        If typ = 7 Then Knoten.UnionWith(m.Sets(setID).Inhalt) Else Elemente.UnionWith(m.Sets(setID).Inhalt)
        Return model.FE_OK
    End Function

    ''' <summary>17 leert die Knoten, 21 die Elemente der Gruppe.</summary>
    Public Function RangeDeleteAll(ByVal liste As Integer) As Integer
        If liste = 17 Then Knoten.Clear()
        If liste = 21 Then Elemente.Clear()
        Return model.FE_OK
    End Function

    Public ReadOnly Property NextEmptyID As Integer
        Get
            Return If(m.Gruppen.Count = 0, 1, m.Gruppen.Keys.Max() + 1)
        End Get
    End Property

    Public Function [Get](ByVal groupID As Integer) As Integer
        If Not m.Gruppen.ContainsKey(groupID) Then Return model.FE_NOT_EXIST
        ID = groupID
        title = m.Gruppen(groupID).Titel
        Knoten = New SortedSet(Of Integer)(m.Gruppen(groupID).Knoten)
        Elemente = New SortedSet(Of Integer)(m.Gruppen(groupID).Elemente)
        Return model.FE_OK
    End Function

    Public Function Put(ByVal groupID As Integer) As Integer
        ID = groupID
        m.Gruppen(groupID) = New Gruppendaten With {.Titel = title, .Knoten = New SortedSet(Of Integer)(Knoten), .Elemente = New SortedSet(Of Integer)(Elemente)}
        Return model.FE_OK
    End Function
End Class

''' <summary>Eine Ansicht: Darstellungsmodus, verformt, angezeigte Gruppe und Draw(9).</summary>
Public Class feView
    Private ReadOnly m As model
    Public Mode, Deformed, Group As Integer
    Private Zeichnen9 As Boolean

    Friend Sub New(ByVal modell As model)
        m = modell
    End Sub

    ''' <summary>
    ''' Draw ignores its index: every index reads and writes the one flag Zeichnen9, unlike FEMAP,
    ''' where Draw keeps a separate flag for each entity type.
    ''' </summary>
    Public Property Draw(ByVal i As Integer) As Boolean
        Get
            Return Zeichnen9
        End Get
        Set(ByVal wert As Boolean)
            Zeichnen9 = wert
        End Set
    End Property

    Public Function [Get](ByVal viewID As Integer) As Integer
        Dim a As Integer() = m.Ansichten.Find(Function(v) v(0) = viewID)
        If a Is Nothing Then Return model.FE_NOT_EXIST
        Mode = a(1)
        Deformed = a(2)
        Group = a(3)
        Zeichnen9 = a(4) <> 0
        Return model.FE_OK
    End Function

    Public Function Put(ByVal viewID As Integer) As Integer
        Dim i As Integer = m.Ansichten.FindIndex(Function(v) v(0) = viewID)
        Dim a As Integer() = {viewID, Mode, Deformed, Group, If(Zeichnen9, 1, 0)}
        If i < 0 Then m.Ansichten.Add(a) Else m.Ansichten(i) = a
        Return model.FE_OK
    End Function

    ''' <summary>
    ''' Redraw does nothing in this stub but return FE_OK; in FEMAP it redraws the view's graphics
    ''' window.
    ''' </summary>
    Public Function Redraw() As Integer
        Return model.FE_OK
    End Function
End Class
