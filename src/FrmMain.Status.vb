Imports MetroFramework
Imports FontAwesome.Sharp
Imports System.EventArgs

Partial Public Class FrmMain
    Inherits Form

    Public CancelRunning As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Skipped when disposing is False, the finalizer path.
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            ' Runs in Finally so the base cleanup still happens if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Schaltet die Test-Schaltfläche während eines Laufs ab und danach wieder ein (wie
    ''' FrmMainMetro.ControlValue).
    ''' </summary>
    ''' <param name="MyOn">True = freigeben, False = sperren</param>
    Private Sub ControlValue(ByVal MyOn As Boolean)
        Button8.Enabled = MyOn
    End Sub

    ''' <summary>
    ''' Zeigt in Label21 die Restzeit bis zum nächsten Lauf als mm:ss (wie FrmMainMetro.TimerLabel).
    ''' Clean setzt die Anzeige auf 00:00.
    ''' </summary>
    ''' <param name="Clean"></param>
    Private Sub TimerLabel(ByVal Clean As Boolean)
        Dim MyMinuten As String = "00"
        Dim MySekunden As String = "00"

        If Clean Then
            Label21.Text = MyMinuten & ":" & MySekunden
        Else
            ' Counts down from MyInterVal minutes, e.g. MyInterVal 10 with Minuten 2 and
            ' Sekunden 15 shows 07:45.
            If Sekunden = 0 Then
                MyMinuten = RightStrg("00" & CStr((MyInterVal - Minuten)), 2)
                MySekunden = "00"
                Label21.Text = MyMinuten & ":" & MySekunden
            Else
                If MyInterVal - Minuten - 1 <= 0 Then
                    MyMinuten = RightStrg("00" & CStr(0), 2)
                Else
                    MyMinuten = RightStrg("00" & CStr((MyInterVal - Minuten - 1)), 2)
                End If
                MySekunden = RightStrg("00" & CStr((60 - Sekunden)), 2)
                Label21.Text = MyMinuten & ":" & MySekunden
            End If
        End If

    End Sub

    ''' <summary>
    ''' Zeigt den Verbindungsstatus (wie FrmMainMetro.Set_Connection_Status): Text und Farbe in
    ''' der Statuszeile (ToolStripStatus), Farbe und Tooltip des Status-Symbols IconPictureBox1.
    ''' Bei bestehender Verbindung zu MariaDB / MySQL wird die Serversuche (IconButton1)
    ''' ausgeblendet. Ob die Verbindung geprüft ist, steht danach in ToolStripStatus.Text
    ''' ("Verbindung OK").
    ''' </summary>
    ''' <param name="isConnected"></param>
    Public Sub Set_Connection_Status(ByVal isConnected As Boolean)

        If isConnected Then
            If ComboBox4.SelectedIndex = 0 Then
            Else
                IconButton1.Visible = False
            End If
            ToolStripStatus.Text = "Verbindung OK"
            ToolTip1.SetToolTip(IconPictureBox1, "Verbindung OK")
        Else
            ToolStripStatus.Text = "Verbindung nicht OK"
            Me.ToolTip1.SetToolTip(Me.IconPictureBox1, "Verbindung nicht OK")
        End If

        If ToolStripStatus.Text = "Verbindung OK" Then
            ToolStripStatus.ForeColor = Color.Green
            Me.IconPictureBox1.IconColor = Color.Green
        Else
            ToolStripStatus.ForeColor = Color.Red
            Me.IconPictureBox1.IconColor = Color.Red
        End If

    End Sub

End Class
