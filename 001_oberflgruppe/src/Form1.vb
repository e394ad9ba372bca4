' Attaches to a running FEMAP model over COM when the form loads, and on the start button edits
' that model. It builds edge members from two selection sets using a scratch plate property at ID
' 9999, then puts a set built from several rules into a new group whose ID and title come from the
' form. Afterwards it removes the scratch data, redraws, reports the result and closes. The shared
' femap field is bound in Form1_Load and used by B_start_Click.
Imports System.Resources

Public Class Form1

''' <summary>
''' B_start_Click calls through this handle without checking it, so it relies on Form1_Load having
''' bound it.
''' </summary>
Private femap As Object
Private outset As Object

Private Sub B_start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_start.Click

Dim mg As New System.Resources.ResourceManager("Oberflgruppe.strings", GetType(Form1).Assembly)
 Dim set1, set2, set3 As Object
    Dim ret As Integer
    Dim IDHold As Integer
    Dim propout As Object
    Dim valuesout(3) As Double
    Dim GruppenID As Integer

    ' Locks the application during the edit; every exit from here on must call feAppUnLock, or it
    ' stays locked. A failure inside unlocks it too before the error goes on.
    femap.feAppLock()
    Try

    set1 = femap.feSet
    set2 = femap.feSet

    ret = set2.AddRule(25, 24)
    ret = set2.AddRule(26, 24)

    ret = set1.AddAll(7)

    ' Both selections must be non-empty, so the lock is released before this early exit.
    If set1.Count < 1 Or set2.Count < 1 Then

        MsgBox(mg.GetString("txtaktiv"), MsgBoxStyle.Exclamation, mg.GetString("txtfehler"))

        femap.feAppUnLock()

        Exit Sub
    End If

    ' A fixed scratch ID: the delete with code 11 runs on it here before the property is stored
    ' there, and again at the end, so each run reuses it.
    IDHold = 9999

    femap.feDelete(11, IDHold)

    propout = femap.feProp

    propout.type = 18
    propout.title = "Plate"
    propout.Put(IDHold)

    valuesout(0) = 1
    valuesout(1) = 0
    valuesout(2) = 0

    ret = femap.feMeshEdgeMembers(set2.ID, set1.ID, IDHold, valuesout)

    set3 = femap.feSet

    ret = set3.AddRule(1, 24)
    ret = set3.AddRule(2, 24)
    ret = set3.AddRule(5, 24)
    ret = set3.AddRule(17, 24)
    ret = set3.AddRule(18, 24)

    ' Val returns 0 for text that isn't numeric, so the group is then put with ID 0.
    GruppenID = Val(E_ID.Text)

    Dim Knotengruppe As Object

    Knotengruppe = femap.feGroup
    Knotengruppe.Title = E_TITLE.Text

    Dim tempset As Object
    tempset = femap.feSet
    ret = tempset.AddSETRule(set3.ID, 20)

    ret = Knotengruppe.SetAdd(7, tempset.ID)
    ret = Knotengruppe.Put(GruppenID)

    ' set1 is replaced with a fresh set for cleanup: first filled by a rule on the scratch ID,
    ' then cleared to hold only that ID.
    set1 = femap.feSet
    ret = set1.AddRule(IDHold, 23)
    ret = femap.feDelete(8, set1.ID)
    ret = set1.Clear
    ret = set1.Add(IDHold)
    ret = femap.feDelete(11, set1.ID)

    femap.feFileRebuild(True, True)
    femap.feViewRedraw(0)

    femap.feAppUnLock()
    Catch
        femap.feAppUnLock()
        Throw
    End Try

    ' Only reached when the Try block finished, so the lock is already released.
    Dim Antwort As Integer = 0
    Dim txta As String = mg.GetString("txtgruppe") & _
    GruppenID & " >" & E_TITLE.Text & "< " & mg.GetString("txterfolg")

    femap.feAppMessage(Antwort, txta)

    Me.Close()

End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        On Error Resume Next

        ' GetObject with no path attaches to an already running instance; On Error Resume Next
        ' lets Err.Number report failure, after which the application exits.
        femap = GetObject(, "femap.model")

        If Err.Number <> 0 Then
            Dim mg As New System.Resources.ResourceManager("Oberflgruppe.strings", GetType(Form1).Assembly)
            MsgBox(mg.GetString("txtfemap"), MsgBoxStyle.Exclamation, mg.GetString("txtfehler"))
            Err.Clear()
           Application.Exit()

        Else

        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

    End Sub
End Class
