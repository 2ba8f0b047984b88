' Declares, for one part of a partial designer-generated form class, the form's controls and
' components together with a few state fields. Each control field is declared WithEvents, so a
' method of this class can bind to its events with a Handles clause, and assigning a new object to
' such a field moves those bindings to the new object. The controls include text boxes, combo
' boxes, icon buttons, a timer, file and folder dialogs, a tray icon, a context menu with its
' items, and a status strip with its labels and progress bar.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    'Erforderlich für den Windows Form-Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These fields hold Nothing until they are assigned, so touching a control before that raises
    ''' a NullReferenceException.
    ''' </summary>
    Friend WithEvents ComboBox2 As ComboBox
    Friend WithEvents TextBox7 As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TextBox6 As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents IconButton2 As FontAwesome.Sharp.IconButton
    Friend WithEvents IconButton3 As FontAwesome.Sharp.IconButton
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Timer1 As Timer
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents NotifyIcon2 As NotifyIcon
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents AnzeigenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BeendenToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents Label16 As Label
    Friend WithEvents Button5 As Button
    Friend WithEvents Label18 As Label
    Friend WithEvents ComboBox4 As ComboBox
    Friend WithEvents IconButton7 As FontAwesome.Sharp.IconButton
    Friend WithEvents IconButton6 As FontAwesome.Sharp.IconButton
    Friend WithEvents ListView1 As ListViewExtended
    Friend WithEvents Label19 As Label
    Friend WithEvents TextBox5 As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents IconButton8 As FontAwesome.Sharp.IconButton
    Friend WithEvents ComboBox5 As ComboBox
    Friend WithEvents ToolStripProgressBar1 As ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents ToolStripGesamt As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As ToolStripStatusLabel
    Friend WithEvents ToolStripUpdate As ToolStripStatusLabel
    Friend WithEvents ToolStripStatus As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel6 As ToolStripStatusLabel
    Friend WithEvents ToolStripRegistercode As ToolStripStatusLabel
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents IniDateiLadenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents SichernToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LadenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents ProgrammRegistrierenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents IconPictureBox1 As FontAwesome.Sharp.IconPictureBox
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem

    ''' <summary>
    ''' These are public, so any code holding a reference to the form can read or change them; the
    ''' Boolean starts as False and both Integers start at 0 until assigned.
    ''' </summary>
    Public TimerStartet As Boolean
    Public Minuten As Integer
    Public Sekunden As Integer

    ''' <summary>
    ''' Private flag that starts as False; only code in this class can change it.
    ''' </summary>
    Private Änderung As Boolean

    Private DoNotChange As Boolean

End Class
