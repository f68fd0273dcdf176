' Declares the state of a Windows Forms window: controls created by the designer, plus private
' fields that the form's event handlers share. WithEvents lets handlers attach to those controls
' through Handles clauses. The shared fields are Single acceleration arrays with their scalar
' companions, four model references of different types, readiness flags, Fragility and name
' arrays, a LossStructure, and a set of output arrays. The constructor must build the controls
' before any code touches them. Dispose releases the designer's component container only on
' explicit disposal. Importing System.Math lets its functions be written without the Math prefix.
Imports System.Math
Partial Public Class FrmSingleEq
    Inherits System.Windows.Forms.Form

    'Windows Form Designer 所需
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes each control reachable from any code in the same assembly. Every one of these
    ''' fields is Nothing until InitializeComponent assigns it, so code that uses a control before
    ''' the constructor finishes throws a NullReferenceException.
    ''' </summary>
    Friend WithEvents ComboBoxStory As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxWriteE As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents RB21 As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxG As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TabControlSingleEq As System.Windows.Forms.TabControl
    Friend WithEvents TabPageInput As System.Windows.Forms.TabPage
    Friend WithEvents TabPageResults As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxEq As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxStructur As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxAns As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxScale As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxPgaX As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxPgaY As System.Windows.Forms.TextBox
    Friend WithEvents PBarAnalysis As System.Windows.Forms.ProgressBar
    Friend WithEvents PictureBoxGlobal As System.Windows.Forms.PictureBox
    Friend WithEvents ComboBoxWallH As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBoxStoryH As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBoxHysteresis As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxOutGlobal As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxOutGeneral As System.Windows.Forms.CheckBox
    Friend WithEvents OpFileDiaSingle As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ComboBoxGdof As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxRnd As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxRmin As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxRmax As System.Windows.Forms.TextBox
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents TextBoxAveDt As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents PictureBoxStory As System.Windows.Forms.PictureBox
    Friend WithEvents TabPageMode As System.Windows.Forms.TabPage
    Friend WithEvents RTBoxK As System.Windows.Forms.RichTextBox
    Friend WithEvents RTBoxM1 As System.Windows.Forms.RichTextBox
    Friend WithEvents TextBoxPgaZ As System.Windows.Forms.TextBox
    Friend WithEvents RTboxD As System.Windows.Forms.RichTextBox
    Friend WithEvents CheckBoxOutHysteresis As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonQsave As System.Windows.Forms.Button
    Friend WithEvents RB_wall As System.Windows.Forms.RadioButton
    Friend WithEvents RB_hold As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBoxAx As System.Windows.Forms.PictureBox
    Friend WithEvents RB_FPS As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBoxAy As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBoxOutHoldown As System.Windows.Forms.CheckBox
    Friend WithEvents LabelEqInfo As System.Windows.Forms.Label
    Friend WithEvents LabelWall As System.Windows.Forms.Label
    Friend WithEvents ButtonLoadEq As System.Windows.Forms.Button
    Friend WithEvents TextBoxHysout As System.Windows.Forms.TextBox
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ComboBoxStructure As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonDone As System.Windows.Forms.Button
    Friend WithEvents ComboBoxDratio As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonAnalysis As System.Windows.Forms.Button
    Friend WithEvents LabelSt As System.Windows.Forms.Label
    Friend WithEvents TextBoxModelName As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ButtonToFile As System.Windows.Forms.Button
    Friend WithEvents Labelmodel As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTimestep As System.Windows.Forms.ComboBox
    Friend WithEvents RBSAWS As System.Windows.Forms.RadioButton
    Friend WithEvents RBshear As System.Windows.Forms.RadioButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxXY As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PictureBoxAz As System.Windows.Forms.PictureBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents RB6dof As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxFPS As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' These arrays are declared with no bounds, so each is Nothing until a ReDim or an assignment
    ''' gives it storage. Indexing or asking for the Length before that throws.
    ''' </summary>
    Dim EQax() As Single
    Dim EQay() As Single
    Dim EQaz() As Single
    Dim EQt() As Single
    Dim EQdt As Single
    ''' <summary>
    ''' Scalar Single fields need no initializer: each starts at 0 when the form is created and
    ''' holds that value until it is set.
    ''' </summary>
    Dim maxEQax As Single
    Dim maxEQay As Single
    Dim maxEQaz As Single
    Dim ScaleXmax As Single
    Dim ScaleYmax As Single
    Dim ScaleZmax As Single

    ''' <summary>
    ''' All four model references start as Nothing, and no instance is created here. Any member call
    ''' through one needs an object assigned to it first.
    ''' </summary>
    Dim myModel1 As Full3Dof  ''''Full3Dof 
    Dim myModel2 As ModelShearbld ''shearbuilding
    Dim myModel0 As Model20 ''''2 Dimension
    Dim myModel3 As Model30 ''''30Dim
    Dim Selectedmodel As Int16
    Dim modelNo As Int32
    ''' <summary>
    ''' Boolean fields with no initializer start False, so a new form begins with all three of these
    ''' flags cleared.
    ''' </summary>
    Dim Analysised As Boolean
    Dim EQloaded As Boolean
    Dim modelLoaded As Boolean

    ''''Structure members subsystem
    Dim myElement As New LossStructure
    ''' <summary>
    ''' Like the other unbounded arrays, these two are Nothing until sized. Unlike them, myElement
    ''' is created by New with every form instance, and VB runs that initializer after MyBase.New
    ''' and before InitializeComponent.
    ''' </summary>
    Dim myFrag() As Fragility
    Dim FragName() As String

    ''' <summary>
    ''' The explicit False here equals the default value for Boolean. Either flag changes only if
    ''' code sets it.
    ''' </summary>
    Dim ElementOK As Boolean = False
    Dim FragOK As Boolean = False

    ''' <summary>
    ''' myRhouse and the matrices below are all Nothing at creation. The two-dimensional InitialK
    ''' needs a ReDim with both bounds before any element can be written.
    ''' </summary>
    Dim myRhouse As RandomHouse
    Dim InitialEig() As Single
    Dim CurrentEig() As Single
    Dim InitialK(,) As Single


    ''' <summary>
    ''' Private FnMin behaves like the Dim fields around it, because Dim at class level is also
    ''' private. It starts at 0.
    ''' </summary>
    Private FnMin As Single

    ''''New output variables

    Dim theEqname As String
    ''' <summary>
    ''' Each output array starts as Nothing, so some step that sizes it must come before any write
    ''' by index. ReDim Preserve is required if existing entries are to be kept when it grows.
    ''' </summary>
    Dim out_eqname() As String
    Dim out_SAx() As Single
    Dim out_SAy() As Single
    Dim out_SAz() As Single
    Dim out_PGAx() As Single
    Dim out_PGAy() As Single
    Dim out_PGAz() As Single
    Dim out_switch() As Boolean
    Dim out_FPS() As Boolean
    Dim out_time() As Single

    ''' <summary>
    ''' WriteE is the one Boolean in this block that starts True. HysplotID starts at 0.
    ''' </summary>
    Dim WriteE As Boolean = True
    Dim HysplotID As Integer

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' MyBase.New must run first, to set up the base Form. InitializeComponent then creates and
    ''' lays out the controls, so any extra setup that touches controls belongs after that call.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '此調用是 Windows Form 設計工具所必需的。
        InitializeComponent()

        '在 InitializeComponent() 調用之後加入任何初始化
    End Sub

    '覆蓋 Dispose 以清除元件清單。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call. Managed components are released only
        ' in that case, because during finalization they may already have been collected.
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base call always runs, whatever the value of disposing, so the Form releases its own
        ' resources, including its window handle.
        MyBase.Dispose(disposing)
    End Sub
#End Region
End Class
