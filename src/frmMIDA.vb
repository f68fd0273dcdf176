Partial Public Class FrmMIDA
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        ' MyBase.New() has to run first. Visual Basic runs the field initializers, such as
        ' UseOrigin, WriteE and Cdrift, right after it, so those defaults are already set before
        ' InitializeComponent builds the controls.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose. On the finalizer path they may
        ' already be collected and must not be touched.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' This is called in both cases so the base form still frees its own resources.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' This can stay Nothing, which is why Dispose checks it before releasing.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these fields. Assigning a new control to one moves
    ''' its handlers to the new object.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBar3 As System.Windows.Forms.ProgressBar
    Friend WithEvents TextBoxScrName As System.Windows.Forms.TextBox
    Friend WithEvents ButtonRun As System.Windows.Forms.Button
    Friend WithEvents ListBoxEq As System.Windows.Forms.ListBox
    Friend WithEvents ButtonRemoveEq As System.Windows.Forms.Button
    Friend WithEvents ButtonLoadEq As System.Windows.Forms.Button
    Friend WithEvents ButtonRemove As System.Windows.Forms.Button
    Friend WithEvents ButtonAdd As System.Windows.Forms.Button
    Friend WithEvents ListBoxStructure As System.Windows.Forms.ListBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents OpFileDiaMida As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ButtonDone As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ComboBoxDratio As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxTstep As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxXY As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAll As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxAdt As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextBoxAz As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxAy As System.Windows.Forms.TextBox
    Friend WithEvents ButtonDown As System.Windows.Forms.Button
    Friend WithEvents ButtonUp As System.Windows.Forms.Button
    Friend WithEvents CheckBoxOri As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ListBoxA As System.Windows.Forms.ListBox
    Friend WithEvents TextBoxAx As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents CheckBoxNS As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxGlo As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxG As System.Windows.Forms.CheckBox
    Friend WithEvents RBsap As System.Windows.Forms.RadioButton
    Friend WithEvents RB21 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxWriteE As System.Windows.Forms.CheckBox
    Friend WithEvents RBSAWS As System.Windows.Forms.RadioButton
    Friend WithEvents RBshear As System.Windows.Forms.RadioButton

#End Region
#Region "Variables Declaration"
    Private ModelType As Integer 'Type 0 for Model; 1 for SDOF
    Private Ne As Integer 'Number of earthquakes; Set From Form 
    Private Nm As Integer 'Number of Models; Set From Form 
    Private Na As Integer 'Number of Attachment points; Set From Form 
    Private Mfile() As String 'Model file names
    Private Eqfile() As String ' Eqfile(ie).. File name for individual EQ
    Private ScriptName As String 'Editor screen name
    Private Ratio As Single
    Private housefile As house ' set from the file
    Private Sbldfile As ShearBld 'set from the file
    Private UseOrigin As Boolean = False 'variables will use from the setting file
    Private Noscale As Boolean = False
    Private WriteE As Boolean = True
    'mosi output 
    Private GMaxX()()(,) As Single 'maximum X coordinates
    ''' <summary>
    ''' The jagged outer levels let each entry have its own length. Every level starts as Nothing
    ''' and has to be allocated before a value is written.
    ''' </summary>
    Private GMaxDx()()(,) As Single ' maximum drift
    Private GMaxF()()(,) As Single 'maximum base Force
    Private GMaxAv()()(,) As Single ' maximum acceleration and velocity
    Private GMaxA()()(,) As Single 'maximum absolute acceleration 
    ''' <summary>
    ''' Unlike the arrays around it, this one ends in a plain one-dimensional array rather than an
    ''' (i, j) block.
    ''' </summary>
    Private GDI()()() As Single 'drpearing index
    Private LMaxX()()(,) As Single 'local axis Maximum deformations
    Private LMaxF()()(,) As Single 'Local Maximum Forces
    Private LHysE()()(,) As Single 'Local axis Hysterestic Area
    Private LwallDI()()(,) As Single ' Local Wall Damage Index
    Private LMaxXH()()(,) As Single 'Local Maximume Hinge Deformation
    Private LMaxFH()()(,) As Single 'Local Maximum Hindge Force
    Private LMinXH()()(,) As Single 'Local Minimum Hinge Deformation
    Private LMinFH()()(,) As Single 'Local Minimum Hinge Force
    Private FPS_X()()(,) As Single, FPS_Y()()(,) As Single 'First Peak Shear Displacement 
    Private FPS_FX()()(,) As Single, FPS_FY()()(,) As Single 'First Peak Shear Force 
    Private Gpx()() As Single, Gpy()() As Single, Epx()() As Single, Epy()() As Single 'plotted max and displacement
    ''' <summary>
    ''' Kept as a fraction, so 0.07 means 7 percent.
    ''' </summary>
    Private Cdrift As Single = 0.07               'Capacity drift

#End Region
End Class
