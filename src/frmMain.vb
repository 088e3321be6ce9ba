' Holds the state and helpers of the main window of an optical-model scattering calculation. Its
' fields hold projectile and target properties, the radial grid, the partial-wave and angle
' ranges, the per-radius and per-wave result arrays, a 21-slot potential parameter table and the
' integer switches that pick input and model types. The constructor builds the designer controls,
' and InitialValue resets the physics inputs to defaults. StrF turns a Double into text that
' always has a decimal point.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' All five names share the trailing As Double, so the proton numbers Pzz and Tzz are stored as
  ''' Double too, not Integer.
  ''' </summary>
  Friend Pmass, Tmass, Pzz, Tzz, Pspin As Double

  Dim Rmax As Double
  Friend DR As Double
  Friend NRmax As Integer
  ''' <summary>
  ''' One trailing As Double types every name here as a Double array declared without bounds, so
  ''' each stays Nothing until it is dimensioned.
  ''' </summary>
  Friend VVV(), WWW(), VCL(), VVS(), WWS() As Double
  Friend Lmin, Lmax, Ldel As Integer
  ''' <summary>
  ''' These are two-dimensional Double arrays with no bounds yet; they stay Nothing until sized.
  ''' </summary>
  Friend SmatR(,), SmatI(,), SMabs(,) As Double
  Friend NTHmax As Integer
  Friend ThetaD() As Double
  ''' <summary>
  ''' Angle-dependent result tables, two-dimensional and unsized here like the arrays above.
  ''' </summary>
  Friend AXsc(,), RXsc(,), RutX(,), Pol(,) As Double
  Friend ReacX, TotELX As Double
  Dim THmin, THmax, THdel As Double
  Dim Elab, Ecm, Fkay, Eta As Double
  ''' <summary>
  ''' Declaration order matters here: VB runs instance field initializers top to bottom, so NumParm
  ''' is already 20 when PParm is sized below; if the two lines were swapped, PParm would be sized
  ''' with NumParm still 0.
  ''' </summary>
  Dim NumParm As Integer = 20
  ''' <summary>
  ''' A VB array bound is the upper index, not the length, so New Double(20) gives 21 elements,
  ''' indices 0 to 20, matching the PParm(0) to PParm(20) assignments in InitialValue.
  ''' </summary>
  Dim PParm As Double() = New Double(NumParm) {}
  ''' <summary>
  ''' Unsized TextBox array that stays Nothing until it is assigned.
  ''' </summary>
  Dim PTextbox() As TextBox

  Friend KntlNF As Integer
  Dim KntlNFPol As Integer
  Dim KntlE As Integer
  Dim KCouType As Integer
  Dim KSOType As Integer
  Dim KRadType As Integer 'Jun 12, 2018

  Dim NRPfile As Integer
  Dim DRPfile As Double
  Dim RRfile() As Double
  Dim VWfile(,) As Double 'array for Physical (P) central potentials V and W read from file PPOT2.PAR, 1st index for 7 parameters.
  ''' <summary>
  ''' Both flags are Boolean through the shared As clause; InitialValue clears only blFPotOn, so
  ''' blFPotOnly keeps whatever value it had.
  ''' </summary>
  Dim blFPotOn, blFPotOnly As Boolean

  Dim XExpdata(,) As Double
  Dim PExpdata(,) As Double
  ''' <summary>
  ''' Starts at -1 rather than the default 0, which would be a valid first index.
  ''' </summary>
  Dim NExpmax As Integer = -1

  'Windows フォーム デザイナーで必要です。
  Private components As System.ComponentModel.IContainer

  ''' <summary>
  ''' WithEvents lets event handlers attach through Handles clauses, and assigning a new control to
  ''' one of these fields moves those handlers onto it.
  ''' </summary>
  Friend WithEvents Button1 As System.Windows.Forms.Button
  Friend WithEvents Button2 As System.Windows.Forms.Button
  Friend WithEvents Button3 As System.Windows.Forms.Button
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
  Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
  Friend WithEvents Button4 As System.Windows.Forms.Button
  Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
  Friend WithEvents Button7 As System.Windows.Forms.Button
  Friend WithEvents Button6 As System.Windows.Forms.Button
  Friend WithEvents Button5 As System.Windows.Forms.Button
  Friend WithEvents Label11 As System.Windows.Forms.Label
  Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
  Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
  Friend WithEvents Label10 As System.Windows.Forms.Label
  Friend WithEvents Label9 As System.Windows.Forms.Label
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Label12 As System.Windows.Forms.Label
  Friend WithEvents TextBox27 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox26 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
  Friend WithEvents Label28 As System.Windows.Forms.Label
  Friend WithEvents Label27 As System.Windows.Forms.Label
  Friend WithEvents Label26 As System.Windows.Forms.Label
  Friend WithEvents Label25 As System.Windows.Forms.Label
  Friend WithEvents Label24 As System.Windows.Forms.Label
  Friend WithEvents Label23 As System.Windows.Forms.Label
  Friend WithEvents Label22 As System.Windows.Forms.Label
  Friend WithEvents Label21 As System.Windows.Forms.Label
  Friend WithEvents Label20 As System.Windows.Forms.Label
  Friend WithEvents Label19 As System.Windows.Forms.Label
  Friend WithEvents Label18 As System.Windows.Forms.Label
  Friend WithEvents Label17 As System.Windows.Forms.Label
  Friend WithEvents Label16 As System.Windows.Forms.Label
  Friend WithEvents Label15 As System.Windows.Forms.Label
  Friend WithEvents Label14 As System.Windows.Forms.Label
  Friend WithEvents Label13 As System.Windows.Forms.Label
  Friend WithEvents Label29 As System.Windows.Forms.Label
  Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
  Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
  Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
  Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
  Friend WithEvents Label31 As System.Windows.Forms.Label
  Friend WithEvents Label30 As System.Windows.Forms.Label
  Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
  Friend WithEvents TextBox31 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox30 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox29 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox28 As System.Windows.Forms.TextBox
  Friend WithEvents Label35 As System.Windows.Forms.Label
  Friend WithEvents Label34 As System.Windows.Forms.Label
  Friend WithEvents Label33 As System.Windows.Forms.Label
  Friend WithEvents Label32 As System.Windows.Forms.Label
  Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
  Friend WithEvents Button8 As System.Windows.Forms.Button
  Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
  Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents GlobalOPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents TextBox40 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox39 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox38 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox37 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox36 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox35 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox34 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox33 As System.Windows.Forms.TextBox
  Friend WithEvents TextBox32 As System.Windows.Forms.TextBox
  Friend WithEvents Label44 As System.Windows.Forms.Label
  Friend WithEvents Label43 As System.Windows.Forms.Label
  Friend WithEvents Label42 As System.Windows.Forms.Label
  Friend WithEvents Label41 As System.Windows.Forms.Label
  Friend WithEvents Label40 As System.Windows.Forms.Label
  Friend WithEvents Label39 As System.Windows.Forms.Label
  Friend WithEvents Label38 As System.Windows.Forms.Label
  Friend WithEvents Label37 As System.Windows.Forms.Label
  Friend WithEvents Label36 As System.Windows.Forms.Label
  Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
  Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
  Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
  Friend WithEvents Button9 As System.Windows.Forms.Button
  Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
  Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents NearFarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents NearFarOffToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents NearFarOnType1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents NearFarOnType2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents NearFarPolType1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents NearFarPolType2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents FileReadParametersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents FileSaveParametersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents FileExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents GOP1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents GOP2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents GOP3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents GOP4ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents GOP5ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents GOP6ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents GOP7ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator

  ''' <summary>
  ''' InitializeComponent must run before any control field is used. New does not call InitialValue,
  ''' so fields without an initializer start at their type defaults, for example Elab is 0.0 until
  ''' InitialValue runs.
  ''' </summary>
  Public Sub New()
    InitializeComponent()
  End Sub

  ''' <summary>
  ''' Trace: 35 gives "35", which has no "." and becomes "35.00"; 35.5 gives "35.5", where InStr
  ''' finds "." at 1-based position 3 and Len - 1 is also 3, so a "0" is added to give "35.50";
  ''' "35.25" matches neither test and is returned as is.
  ''' </summary>
  Private Function StrF(f As Double) As String
    StrF = Trim(f.ToString)
    If InStr(StrF, ".") = 0 Then StrF = StrF & ".00"
    ' After ".00" has been added the point is no longer second to last, so this test cannot add a
    ' third digit.
    If InStr(StrF, ".") = Len(StrF) - 1 Then StrF = StrF & "0"
  End Function

  ''' <summary>
  ''' Resets masses, charges, energy, grid, ranges, the whole PParm table and the type switches. It
  ''' leaves the result arrays, NRmax, NTHmax, KntlNF and the experimental data as they are.
  ''' </summary>
  Private Sub InitialValue()
    Pmass = 1.0 'mass a in amu
    Tmass = 58.0 'mass A in amu
    Pzz = 1 'proton number z of a
    Tzz = 28 'proton number Z of A (target)
    Pspin = 0.5

    Elab = 35.0

    ' Despite the trailing note, Rmax gets the upper radius bound and DR the step size; no point
    ' count is set here.
    Rmax = 15.0 'number of integration points, Rmax maximum
    DR = 0.1 'radial step interval.

    ' Taken as an inclusive range, 0 to 25 in steps of 1 covers 26 partial waves.
    Lmin = 0 'minimum l
    Lmax = 25 'maximum l
    Ldel = 1 'step

    ' Taken the same way, 0 to 180 degrees in 1-degree steps covers 181 angles.
    THmin = 0.0
    THmax = 180.0
    THdel = 1.0

    'reset parm's.
    PParm(0) = 0.0 'V0
    ' Every slot from 0 to 20 gets a value, so each of the 21 elements allocated from NumParm is
    ' reset and none keeps an older value.
    PParm(1) = 1.0 'a0 fixed
    PParm(2) = 0.5 'R0
    PParm(3) = 0.0 'V2
    PParm(4) = 1.0 'a2
    PParm(5) = 0.5 'R2
    PParm(6) = 0.0 'Vso
    PParm(7) = 1.0 'aso
    PParm(8) = 0.5 'Rso
    PParm(9) = 1.0 'W0
    PParm(10) = 1.0 'aw
    PParm(11) = 0.0 'W2
    PParm(12) = 1.0 'aw
    PParm(13) = 0.5 'Rw2
    PParm(14) = 0.0 'Vc2
    PParm(15) = 1.0 'ac
    PParm(16) = 0.5 'Rc2
    PParm(17) = 1.0 'c2f2 ceomp/fc
    PParm(18) = 1.0 'rh  rhoo [fm^-3]
    PParm(19) = 1.0 'R0L
    ' Index 20 is the last slot and equals NumParm; a new parameter needs NumParm raised before it
    ' can be stored.
    PParm(20) = 1.0 'F0

    ' Clearing this flag makes the calculation use the PParm potentials by default and not the
    ' file-read table.
    blFPotOn = False

    ' Zero picks the first choice of each switch; KntlE = 0 means Elab above is taken as the input
    ' energy and not Ecm or Fkay.
    KntlE = 0 'set Elab knd of input: 0=Elab (MeV), 1=Ecm (MeV), or 2=Fkay (fm^-1)
    KCouType = 0 'set collective coupling type.
    KSOType = 0 'set spin-orbit type
    KRadType = 0 'ver 3.8.4 Jun 12, 2018
  End Sub

End Class
