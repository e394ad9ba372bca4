''' <summary>
''' Attaches to a running FEMAP session when the form loads, lets the user pick a set of entities
''' and writes their IDs to a chosen text file, one per line. Form1_Load does all the work and then
''' exits the application. It fills the shared nodeCount field and an ID array, which
''' Schreibe_Knotenliste reads. It also clears the file before Schreibe_Knotenliste appends to it.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

    <STAThread()> _
    Shared Sub Main()
        Application.Run(Form1)

    End Sub
    Private outset As Object
    Private femap As Object
    Private nodeId As Integer
    Private zaehler As Integer
    Private nodeCount As Integer
    Private knotenanzahl As Integer
    Private rc As Integer
    ''' <summary>
    ''' Appends the first nodeCount array entries to the file and adds one to the ByRef counter per
    ''' line written, so the caller's count equals the lines appended.
    ''' </summary>
    Private Sub Schreibe_Knotenliste(ByRef knotenanzahl As Integer, ByRef nodearray As Object, ByVal dateiname As String)
        FileOpen(1, dateiname, OpenMode.Append, OpenAccess.Write)
        For i As Integer = 0 To nodeCount - 1
            nodeId = nodearray(i)
            knotenanzahl = knotenanzahl + 1
            Dim knoten As String
            ' The integer ID is converted implicitly to its decimal text.
            knoten = nodeId
            PrintLine(1, knoten)
        Next i
        FileClose(1)

    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the Err checks below react to failures (no FEMAP; a file that cannot be created,
        ' also after a cancelled dialog); other errors are skipped silently.
        On Error Resume Next
        femap = GetObject(, "femap.model")
        Dim rm As System.Resources.ResourceManager
        rm = New System.Resources.ResourceManager("winLIFEexport.strings", GetType(Form1).Assembly)
        If Err.Number Then
            MsgBox(rm.GetString("txtfemap"), MsgBoxStyle.Exclamation, rm.GetString("txtfehler"))
            Err.Clear()
            Application.Exit()
            Exit Sub
        End If
        outset = femap.feOutputSet
        Dim outSetId As Integer
        Dim setDef As String
        Dim setWork As Object
        Dim setType As Integer
        setWork = femap.feSet
        outSetId = -1
        setType = 7
        setDef = rm.GetString("txtKwaehlen")
        rc = setWork.Select(setType, True, setDef)
        nodeCount = setWork.Count
        ' outSetId is still -1 here, so this exit happens only when the selection is empty.
        If outSetId <> -1 Or nodeCount < 1 Then
            femap.feAppUnlock()
            Application.Exit()
            Exit Sub
        End If
        femap.feAppLock()
        SaveFileDialog1.ShowDialog()
        Dim nodeFile As String
        nodeFile = SaveFileDialog1.FileName
        ' VB sizes by upper bound, giving nodeCount + 1 slots; only the first nodeCount are
        ' written.
        Dim nodearray(nodeCount) As Integer
        zaehler = 0
        nodeId = setWork.first
        ' An Integer compared with Nothing means 0, so iteration ends when the set returns ID 0.
        While nodeId <> Nothing
            nodearray(zaehler) = nodeId
            zaehler = zaehler + 1
            nodeId = setWork.Next
        End While
        ' Output mode creates or empties the file, so the later append starts from an empty file.
        FileOpen(1, nodeFile, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
        FileClose(1)
        If Err.Number <> 0 Then
            femap.feAppUnlock()
            Application.Exit()
            Exit Sub
        End If
        knotenanzahl = 0
        ' The list is written only when Select returned -1.
        If rc = -1 Then
            Schreibe_Knotenliste(knotenanzahl, nodearray, nodeFile)
        End If
        Dim rctype As Integer
        rctype = 0
        ' Message type 3 is used when no IDs were written.
        If knotenanzahl < 1 Then
            rctype = 3
        End If
        Dim abschlusstext As String = rm.GetString("txtexport") & nodeFile & rm.GetString("txtwith") & knotenanzahl & rm.GetString("txtKerzeuget")
        femap.feAppMessage(rctype, abschlusstext)
        femap.feViewRedraw(0)
        femap.feAppUnlock()
        Application.Exit()
        Exit Sub
    End Sub
End Class
