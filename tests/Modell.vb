''' <summary>Legt eine Modelldatei für den FEMAP-Ersatz an (FEMAP "läuft" damit) und liest ihre Sätze.</summary>
Public Class Modell
    Public Shared Datei As String

    Public Shared Sub Neu(ByVal zeilen As IEnumerable(Of String))
        Datei = Path.Combine(Path.GetTempPath(), "winlife-test-" & Process.GetCurrentProcess().Id & ".model")
        File.WriteAllLines(Datei, zeilen)
        Environment.SetEnvironmentVariable("FEMAP_MODEL", Datei)
    End Sub

    ''' <summary>Die Felder nach dem Schlüsselwort aller Sätze der Art (node, elem, group, ...).</summary>
    Public Shared Function Saetze(ByVal art As String) As List(Of String)
        Return New List(Of String)(File.ReadAllLines(Datei)).FindAll(Function(z) z.StartsWith(art & " ")).ConvertAll(Function(z) z.Substring(art.Length + 1))
    End Function

    Public Shared Function Satz(ByVal art As String, ByVal id As Integer) As String
        Return Saetze(art).Find(Function(z) z.StartsWith(id & " "))
    End Function

    ''' <summary>Ein Ergebnisvektor des Satzes mit den Werten je Element- oder Knoten-ID (id, Wert, id, Wert, ...).</summary>
    Public Shared Function Vektor(ByVal satz As Integer, ByVal vektorID As Integer, ParamArray idWert As Double()) As List(Of String)
        Dim z As New List(Of String) From {"vector " & satz & " " & vektorID & " V" & vektorID}
        For i As Integer = 0 To idWert.Length - 1 Step 2
            z.Add("value " & satz & " " & vektorID & " " & idWert(i) & " " & idWert(i + 1).ToString(CultureInfo.InvariantCulture))
        Next
        Return z
    End Function

    ''' <summary>2 x 2 x 2 Würfel (brick8, Eigenschaft 1) aus 27 Knoten; Knoten 14 liegt innen.</summary>
    Public Shared Function Wuerfel() As List(Of String)
        Dim z As New List(Of String)
        For k As Integer = 0 To 2
            For j As Integer = 0 To 2
                For i As Integer = 0 To 2
                    z.Add("node " & (1 + i + 3 * j + 9 * k) & " " & i & " " & j & " " & k)
                Next
            Next
        Next
        Dim id As Integer = 1
        For c As Integer = 0 To 1
            For b As Integer = 0 To 1
                For a As Integer = 0 To 1
                    Dim n As Integer = 1 + a + 3 * b + 9 * c
                    z.Add("elem " & id & " 25 8 1 " & n & " " & (n + 1) & " " & (n + 4) & " " & (n + 3) & " " & (n + 9) & " " & (n + 10) & " " & (n + 13) & " " & (n + 12))
                    id += 1
                Next
            Next
        Next
        Return z
    End Function
End Class
