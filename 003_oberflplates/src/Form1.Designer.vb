<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.B_OK = New System.Windows.Forms.Button
        Me.B_Abbrechen = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.E_TITLE = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.E_ID = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.E_DICKE = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.GB_1 = New System.Windows.Forms.GroupBox
        Me.GB_2 = New System.Windows.Forms.GroupBox
        Me.LB_BOX = New System.Windows.Forms.ListBox
        Me.GB_1.SuspendLayout()
        Me.GB_2.SuspendLayout()
        Me.SuspendLayout()
        '
        'B_OK
        '
        resources.ApplyResources(Me.B_OK, "B_OK")
        Me.B_OK.Name = "B_OK"
        '
        'B_Abbrechen
        '
        resources.ApplyResources(Me.B_Abbrechen, "B_Abbrechen")
        Me.B_Abbrechen.Name = "B_Abbrechen"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'E_TITLE
        '
        resources.ApplyResources(Me.E_TITLE, "E_TITLE")
        Me.E_TITLE.Name = "E_TITLE"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'E_ID
        '
        resources.ApplyResources(Me.E_ID, "E_ID")
        Me.E_ID.Name = "E_ID"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'E_DICKE
        '
        resources.ApplyResources(Me.E_DICKE, "E_DICKE")
        Me.E_DICKE.Name = "E_DICKE"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'GB_1
        '
        Me.GB_1.Controls.Add(Me.Label5)
        Me.GB_1.Controls.Add(Me.E_DICKE)
        Me.GB_1.Controls.Add(Me.Label6)
        Me.GB_1.Controls.Add(Me.E_ID)
        Me.GB_1.Controls.Add(Me.Label2)
        Me.GB_1.Controls.Add(Me.E_TITLE)
        Me.GB_1.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.GB_1, "GB_1")
        Me.GB_1.Name = "GB_1"
        Me.GB_1.TabStop = False
        '
        'GB_2
        '
        Me.GB_2.Controls.Add(Me.LB_BOX)
        resources.ApplyResources(Me.GB_2, "GB_2")
        Me.GB_2.Name = "GB_2"
        Me.GB_2.TabStop = False
        '
        'LB_BOX
        '
        resources.ApplyResources(Me.LB_BOX, "LB_BOX")
        Me.LB_BOX.Name = "LB_BOX"
        '
        'Form1
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.GB_1)
        Me.Controls.Add(Me.GB_2)
        Me.Controls.Add(Me.B_Abbrechen)
        Me.Controls.Add(Me.B_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form1"
        Me.GB_1.ResumeLayout(False)
        Me.GB_1.PerformLayout()
        Me.GB_2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents B_Abbrechen As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents E_TITLE As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents E_ID As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents E_DICKE As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GB_1 As System.Windows.Forms.GroupBox
    Friend WithEvents GB_2 As System.Windows.Forms.GroupBox
    Friend WithEvents LB_BOX As System.Windows.Forms.ListBox

End Class
