' Declares a Windows Forms window holding a start button, a cancel button, a save-file dialog,
' option radio buttons and check boxes inside group boxes, and a progress bar. Untyped Object
' fields hold host objects whose members are looked up only at run time, and fixed-size arrays
' hold per-entry settings beside counters and integer code constants. The constructor sets the
' thread's UI culture before building the controls, and Dispose releases the designer component
' container.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices.Marshal
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents B_Start As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents RB_UNI As System.Windows.Forms.RadioButton
    Friend WithEvents CB_Solids As System.Windows.Forms.CheckBox
    Friend WithEvents CB_PLATE As System.Windows.Forms.CheckBox
    Friend WithEvents CB_ROD As System.Windows.Forms.CheckBox
    Friend WithEvents CB_BEAM As System.Windows.Forms.CheckBox
    Friend WithEvents CB_BAR As System.Windows.Forms.CheckBox
    Friend WithEvents GB_Spannungen As System.Windows.Forms.GroupBox
    Friend WithEvents GB_METHODE As System.Windows.Forms.GroupBox
    Friend WithEvents RB_AVERAGE As System.Windows.Forms.RadioButton
    Friend WithEvents RB_MAX As System.Windows.Forms.RadioButton
    Friend WithEvents GB_LASTFALL As System.Windows.Forms.GroupBox
    Friend WithEvents B_ABBRECHEN As System.Windows.Forms.Button
    Friend WithEvents PB_1 As System.Windows.Forms.ProgressBar

    ''' <summary>
    ''' Because these are typed As Object, every member access on them is late bound and resolved
    ''' only when the call runs, so a wrong member name fails at run time rather than at compile
    ''' time.
    ''' </summary>
    Private outset As Object
    Private femap As Object
    Private outdatav1 As Object
    Private outdatav2 As Object
    Private outdatav3 As Object
    Private outdatav4 As Object
    Private outdatav5 As Object
    Private outdatav6 As Object
    Private outdatav7 As Object
    Private outdatav8 As Object
    Private outdatav9 As Object
    Private outdatav10 As Object
    Private outdatav11 As Object
    Private outdatav12 As Object
    Private Count As Integer
    Private full_set As Boolean
    Private p_methode As Integer
    ''' <summary>
    ''' In Visual Basic the number in the declaration is the upper bound, so each of these arrays
    ''' holds 13 entries, indices 0 through 12.
    ''' </summary>
    Private approach(12) As Integer
    Private from_setID(12) As Integer
    Private from_vectorID(12) As Integer
    Private to_setID(12) As Integer
    Private to_vectorID(12) As Integer
    Private groupID(12) As Integer
    Private factor(12) As Double
    Private overwrite(12) As Boolean
    Private pl(12) As Boolean
    Private si(12) As Boolean
    Private nodeId As Integer
    Private zaehler As Integer
    Private nodeCount As Integer
    Private nodeCountA As Integer
    Private nodeCountA2 As Integer
    Private nodeCountHotSpot As Integer
    Private dateinamenonlin As String
    Private pfad As String
    Private anzahlwerteup As Integer
    Private indexcorrect As Integer
    Private indexcorrect2 As Integer
    Private test As Integer
    Private test1 As Integer
    Private test2 As Integer
    Private rc_Solid As Integer
    Private rc_Plate As Integer
    Private rc_Rod As Integer
    Private rc_Bar As Integer
    Private rc_Beam As Integer
    Private rc_Header As Integer
    Private knotenanzahl As Integer
    Private setid As Integer

    Private Const FGD_NODE_ID As Integer = 17
    Private Const FGD_NODE_ONELEM As Integer = 20
    Private Const FGD_ELEM_ID As Integer = 21
    Private Const FGD_ELEM_BYPROP As Integer = 23
    Private Const FGD_ELEM_BYTYPE As Integer = 24
    Private Const FGD_ELEM_BYNODE As Integer = 25
    Private Const FGD_PROP_ONELEM As Integer = 31
    Private Const FGD_PROP_BYTYPE As Integer = 33
    Private Const FT_NODE As Integer = 7
    Private Const FT_ELEM As Integer = 8
    Private Const FT_PROP As Integer = 11
    Private Const FT_GROUP As Integer = 24
    Private Const C_Rod As Integer = 1
    Private Const C_Bar As Integer = 2
    Private Const C_Beam As Integer = 5
    Private Const C_PlotOnly As Integer = 10
    Private Const C_Plate_L As Integer = 17
    Private Const C_Plate_P As Integer = 18
    Private Const C_SOLID_L As Integer = 25
    Private Const C_SOLID_P As Integer = 26
    Private Const C_PlotOnlyPlate As Integer = 32
    Private Const FOD_NONE As Integer = 0
    Private Const FOD_PLATE_TO_MATL As Integer = 3

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        ' The UI culture is set before InitializeComponent so that any localized resources the
        ' designer code loads are taken for the de-AT culture. Setting it afterwards would leave
        ' those resources in the default culture. It changes the culture of the whole current
        ' thread, not just this form.
        System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("de-AT")
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, not from the finalizer. Only then
        ' are managed components released. components stays Nothing when the designer added no
        ' component to it, so the null check avoids a NullReferenceException.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths so the form's own window handle and child controls are
        ' always released.
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
