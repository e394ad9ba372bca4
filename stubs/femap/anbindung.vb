' Ersatz für FEMAP (Stand-in): ohne COM gibt es kein laufendes Objekt, an das GetObject(, "femap.model")
' sich hängen könnte. Dieses Modul im globalen Namensraum tritt für die Programme an die Stelle von
' Interaction.GetObject: FEMAP "läuft", wenn FEMAP_MODEL eine vorhandene Modelldatei nennt.
Namespace Global
    Public Module FemapAnbindung
        Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
            Dim datei As String = Environment.GetEnvironmentVariable("FEMAP_MODEL")
            If String.IsNullOrEmpty(datei) OrElse Not File.Exists(datei) Then
                Err.Raise(429, "femap.model", "FEMAP läuft nicht (FEMAP_MODEL nennt keine Modelldatei).")
            End If
            Return New femap.model(datei)
        End Function
    End Module
End Namespace
