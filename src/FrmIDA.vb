Partial Public Class FrmIDA 'Incremental dynamic analysis window
    Inherits System.Windows.Forms.Form

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls. Reassigning one of these fields
    ''' moves its handlers to the new instance.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonDone As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBoxAx As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxAy As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LabelEqinfo As System.Windows.Forms.Label
    Friend WithEvents ButtonLoadEq As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBoxStructure As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonChoose As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonAdd As System.Windows.Forms.Button
    Friend WithEvents ButtonRemove As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxDratio As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonAnalysis As System.Windows.Forms.Button
    Friend WithEvents PBarSingle As System.Windows.Forms.ProgressBar
    Friend WithEvents PBarTotal As System.Windows.Forms.ProgressBar
    Friend WithEvents TextBoxModelName As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ButtonToFile As System.Windows.Forms.Button
    Friend WithEvents OpFileDiaIda As System.Windows.Forms.OpenFileDialog
    Friend WithEvents LabDebug As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonExplain As System.Windows.Forms.Button
    Friend WithEvents LabelModel As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTimestep As System.Windows.Forms.ComboBox
    Friend WithEvents RBSAWS As System.Windows.Forms.RadioButton
    Friend WithEvents RBshear As System.Windows.Forms.RadioButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBoxDt As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxXY As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Integer fields start at zero, so zero cannot tell an unset value from a real choice of 0.
    ''' </summary>
    Private SelectedModel As Integer
    Private modelNo As Integer
    Private Analysised As Boolean
    Private CustomRatio As Boolean
    Private PlotID As Integer
    Private AxeID As Integer
    ''' <summary>
    ''' All arrays declared without bounds stay Nothing until they are assigned or ReDim'd, so
    ''' indexing them first throws.
    ''' </summary>
    Private RecordEQ(,) As Single  'eq data
    Private EQax() As Single
    Private EQay() As Single
    Private EQaz() As Single
    Private EQt() As Single
    ''' <summary>
    ''' The peak values start at zero. A record whose samples are all zero or negative leaves them
    ''' at zero unless they are set from the data.
    ''' </summary>
    Private maxEQax As Single
    Private maxEQay As Single
    Private maxEQaz As Single
    ''' <summary>
    ''' EQdt starts at zero and needs a value before any step count or time axis is derived from it.
    ''' </summary>
    Private EQdt As Single
    Private EQratio As Single

    'pka for EDPb
    Private Pga() As Single
    'Incremental Collapse analysis
    Private GMaxX(,) As Single  'X overall collapse loading
    Private GMaxF(,) As Single  'F overall collapse loading
    Private LMaxX(,) As Single 'X local collapse loading
    Private LMaxF(,) As Single  'F local collapse loading
    Private LMaxXH(,) As Single 'X local collapse loading for high story level, use to shift collapse modes to higher story, if needed
    Private LMaxFH(,) As Single 'F local collapse loading for high story level, use to shift collapse modes to higher story, if needed

    Private FPS_X(,) As Single 'FPS Displacement Response
    Private FPS_Y(,) As Single 'FPS Acceleration Response
    Private FPS_FX(,) As Single 'FPS Displacement Response
    Private FPS_FY(,) As Single 'FPS Acceleration Response

    'multiple records
    Private PGAx() As Single  'multiple earthquakes pga (x dof)
    Private PGAy() As Single  'multiple earthquakes pga (y dof)
    Private PGAz() As Single  'multiple earthquakes pga (z dof)
    Private Ax() As Single 'ax acceleration series (multiple earthquake)
    Private Ay() As Single 'ay acceleration series (multiple earthquake)
    Private Az() As Single 'az acceleration series (multiple earthquake)
    Private Dratio As Single 'multiple earthquake ratio
    Private adt As Single 'multiple earthquake dt
    Private GMaxDx(,) As Single 'Global Drift Ratio
    Private GMaxA(,) As Single 'Global Acceleration Response (To be used for FPS)
    Private GMaxAv(,) As Single
    ''' <summary>
    ''' The form opens with neither a model nor a record marked as loaded.
    ''' </summary>
    Private modelLoaded As Boolean = False
    Private Eqloaded As Boolean = False
    Private mymodel0 As Model20
    Private mymodel1 As Full3Dof
    Private mymodel2 As ModelShearbld
    Private mymodel3 As Model21
    ''' <summary>
    ''' The house model that ran: Model21 for a house with wall stacks, else Model20. The result
    ''' views and the report read it through the members the two share.
    ''' </summary>
    Private ReadOnly Property HouseModel() As Object
        Get
            If SelectedModel = 3 Then Return mymodel3
            Return mymodel0
        End Get
    End Property
    Private SineTermN As Integer
    Private stDof As Integer
    Private modelfilename As String

    '0429     'applied to 2.5D and 3D strongcolumn-strongbeam model
    Private FPSenable As Boolean = False
    ''' <summary>
    ''' Both switches start off, so the FPS path and the extra writing are used only after they are
    ''' turned on.
    ''' </summary>
    Private WriteE As Boolean = False
    '0429

    Public Sub New()
        ' The base Form is built before any controls are created and added to it.
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Dispose(True) comes from an explicit Dispose call. Dispose(False) comes from the
        ' finalizer, where the managed components may already have been finalized, so they are
        ' released only on the True path.
        If disposing Then
            ' components stays Nothing when no designer component needed a container, so calling
            ' Dispose on it unchecked would throw.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base release runs on both paths, so the window handle and the child controls are
        ' freed even when the components container is never touched.
        MyBase.Dispose(disposing)
    End Sub

End Class
