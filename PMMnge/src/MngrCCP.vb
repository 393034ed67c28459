' Declares the state of a Windows Forms form. That state covers designer-managed controls, labels
' and picture boxes created when the instance is built, and pixel geometry for plotting a point in
' front, top and side views. Constants fix the radii, margins and view centers, and fixed-size
' arrays hold a short history of 3-D values and their pixel positions in each view. The
' constructor builds the designer controls, and Dispose releases the component container before
' handing off to the base form.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MngrCCP
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so that event handlers using Handles clauses can bind to these controls.
    ''' </summary>
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label2_loading As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button1_download As System.Windows.Forms.Button
    Friend WithEvents TextBox1_Trigger As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1_Transition As System.Windows.Forms.TextBox
    Friend WithEvents Label14_TotInputs As System.Windows.Forms.Label
    Friend WithEvents PictureBox_WB As System.Windows.Forms.PictureBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label34_AveScore As System.Windows.Forms.Label
    Friend WithEvents PictureBox15_SSInd_yel As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox16_SSInd_Red As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox17_SSInd_Grn As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox12_PtnInd_Yel As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox13_PtnIndRed As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox14_PtnInd_Grn As System.Windows.Forms.PictureBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ListBox3_Opt As System.Windows.Forms.ListBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents ListBox2_SS As System.Windows.Forms.ListBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ListBox1_Ptn As System.Windows.Forms.ListBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9_STUPsts As System.Windows.Forms.Label
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn

    'views geometry
    Dim FrontViewX As Double
    Dim FrontViewY As Double
    Dim TopViewX As Double
    Dim TopViewY As Double
    Dim SideViewX As Double
    Dim SideViewY As Double

    ''' <summary>
    ''' FirstRun is left at its default of False until code sets it.
    ''' </summary>
    Public FirstRun As Boolean
    Public Const Bias As Integer = 15 '15 PIXELS' bias

    Public MyGraphics As Graphics
    Public MyBackGroudGraphic As Graphics
    ''' <summary>
    ''' The current unit, application and variable indices all start at zero, while CurrentPtnSts
    ''' starts at the Integer default of zero.
    ''' </summary>
    Public CurrentUnitNo As Integer = 0
    Public CurrentAppNo As Integer = 0
    Public CurrentPtnSts As Integer
    Public CurrentVarNo As Integer = 0
    Public Counter As Long = 0

    ''' <summary>
    ''' These controls are created by their field initializers, so they exist before the constructor
    ''' body runs, but nothing here adds them to the form's Controls collection.
    ''' </summary>
    Public picBoxOpt3D As New PictureBox
    Public picBoxHd3D As New PictureBox
    Public labelPC As New Label
    Public labelPtnIndx As New Label
    Public labelSSIndx As New Label
    Public labelOptIndx As New Label
    Public labelETA As New Label
    Public labelRiskLvl As New Label
    Public labelRiskIndx As New Label
    Public labelPtnSts As New Label
    Public Dis As Integer = 0


    ''' <summary>
    ''' Pixel radii and margins are fixed at compile time, so changing the layout means editing
    ''' these constants.
    ''' </summary>
    Public Const XRadius As Integer = 214
    Public Const XbiasLeft As Integer = 10
    Public Const XbiasRight As Integer = 18
    Public Const YRadius As Integer = 192
    Public Const YbiasTop As Integer = 26
    Public Const Edge As Integer = 10
    Public Const PicBoxBtomLeft As Integer = 523
    Public Const ZRadiusTop As Integer = 32
    Public Const ZRadiusSide As Integer = 32
    Public Const CommonBias As Integer = 7

    ''' <summary>
    ''' Each center is an {x, y} pixel pair, and the side view's y evaluates to 354 - 100 = 254.
    ''' </summary>
    Public FrontviewCenter As Integer() = {327, 223}
    Public TopviewCenter As Integer() = {288, 461}
    Public SideviewCenter As Integer() = {64, 354 - 100}

    ''' <summary>
    ''' New Integer(1) {} creates two elements, at indices 0 and 1, one for each pixel coordinate.
    ''' </summary>
    Public OptLocFrontView As Integer() = New Integer(1) {}
    Public OptLocTopView As Integer() = New Integer(1) {}
    Public OptLocSideView As Integer() = New Integer(1) {}


    ''' <summary>
    ''' Count4color starts at colorBegin (240), and colorInscrease is a Double, so any arithmetic
    ''' combining them is done in floating point.
    ''' </summary>
    Public Const colorBegin As Integer = 240
    Public Const colorInscrease As Double = 3
    Public Count4color As Integer = colorBegin

    ''' <summary>
    ''' VB array bounds are inclusive, so a bound of 23 gives 24 history slots, and PC is 3 rows by
    ''' 24 columns.
    ''' </summary>
    Public Const numHist As Integer = 23
    Public PC As Double(,) = New Double(2, numHist) {}
    'x,y,z

    Public pcPntCoordHistFront As Integer(,) = New Integer(1, numHist) {}
    ''' <summary>
    ''' Each history array is 2 rows (x, y) by 24 columns, so its columns line up with the columns
    ''' of PC.
    ''' </summary>
    Public pcPntCoordHistTop As Integer(,) = New Integer(1, numHist) {}
    Public pcPntCoordHistSide As Integer(,) = New Integer(1, numHist) {}

    ''' <summary>
    ''' Visual Basic runs the field initializers above before this body, so the runtime-created
    ''' labels and arrays already exist when InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is disposed even if disposing the container throws.
        Try
            ' When disposing is False (the finalizer path), managed components are left alone, and
            ' components can be Nothing if no component was ever added to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
