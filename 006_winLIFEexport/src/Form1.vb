' Exports a selection from a running FEMAP model: on load the form attaches to FEMAP over COM,
' lets the user pick entities and an output file, and writes one entity ID per line. Form1_Load
' reads the IDs into an array, creates or empties the file, then calls Schreibe_Elementliste to
' append them. The list length reaches the writer through the shared field elementCount, not as a
' parameter. A summary message is then sent to FEMAP and the application exits.
Imports System.Resources

Public Class Form1

    Private outset As Object
    Private femap As Object
    Private elementId As Integer
    Private zaehler As Integer
    Private elementCount As Integer
    Private elementanzahl As Integer
    Private rc As Integer

    ''' <summary>
    ''' Appends IDs to an existing file and adds one to the caller's elementanzahl per line written,
    ''' so the caller ends up with the written count.
    ''' </summary>
    Private Sub Schreibe_Elementliste(ByRef elementanzahl As Integer, ByRef elementarray As Object, ByVal dateiname As String)

        Dim elementtext As String
        Dim elementcounter As Integer

        FileOpen(1, dateiname, OpenMode.Append, OpenAccess.Write)

        ' The bound is the class field elementCount, so it must already be set by Form1_Load.
        For elementcounter = 0 To elementCount - 1

            elementId = elementarray(elementcounter)
            elementanzahl = elementanzahl + 1
            elementtext = elementId

            PrintLine(1, elementtext)

        Next

        FileClose(1)

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the GetObject failure and a file that cannot be created (also a cancelled dialog)
        ' are checked below; any other error is skipped silently.
        On Error Resume Next
        femap = GetObject(, "femap.model")
        Dim rm As New ResourceManager("winLIFEexport.strings", GetType(Form1).Assembly)


        If Err.Number <> 0 Then
            MsgBox(rm.GetString("txtfemap"), MsgBoxStyle.Exclamation, rm.GetString("txtfehler"))
            Err.Clear()
            Application.Exit()
            Exit Sub
        End If

        outset = femap.feOutputSet

        Dim set0 As Object
        set0 = femap.feSet

        ' get a list of elements
        Dim seltype As Integer = -1
        rc = set0.Select(8, True, rm.GetString("txtEwaehlen"))

        elementCount = set0.Count
        If seltype <> -1 Or elementCount < 1 Then
            femap.feAppUnlock()
            Application.Exit()
            Exit Sub
        End If
        femap.feAppLock()
        SaveFileDialog1.ShowDialog()
        Dim elementFile As String
        elementFile = SaveFileDialog1.FileName

        ' The upper bound elementCount gives one spare slot; only indices 0 to elementCount - 1
        ' are written.
        Dim elementarray(elementCount) As Integer

        zaehler = 0

        ElementId = set0.first
        ' An ID of 0 from first or Next ends the walk through the set.
        Do Until ElementId = 0
            elementarray(zaehler) = ElementId
            zaehler = zaehler + 1
            ElementId = set0.Next
        Loop

        ' Opening in Output mode creates or empties the file, so the later Append starts from
        ' nothing.
        FileOpen(1, elementFile, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
        FileClose(1)
        If Err.Number <> 0 Then
            femap.feAppUnlock()
            Application.Exit()
            Exit Sub
        End If

        Dim resultFlag As Integer

        elementanzahl = 0

        If rc = -1 Then
            Schreibe_Elementliste(elementanzahl, elementarray, elementFile)
        End If
        resultFlag = 0
        ' When no line was written, flag 3 instead of 0 is passed to feAppMessage.
        If elementanzahl < 1 Then
            resultFlag = 3
        End If

        Dim abschlusstext As String
        abschlusstext = rm.GetString("txtElexport") & elementFile & rm.GetString("txtwith") & elementanzahl & rm.GetString("txtElerzeugt")

        femap.feAppMessage(resultFlag, abschlusstext)
        femap.feViewRedraw(0)
        femap.feAppUnlock()
        Application.Exit()
        Exit Sub

    End Sub

End Class
