' Helper routines of the main form that check the connection inputs and show or hide IconButton5,
' size and reset the status strip and list view, retest the saved connection, find entries in a
' list view or combo box, and start or stop Timer1. They share form state such as DoNotChange,
' Minuten, Sekunden and TimerStartet. StartmyTimer passes False to ControlValue on start and True
' on stop.
Imports MetroFramework

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Test Eingaben
    ''' </summary>
    Private Sub TestControlInput()
        ' While DoNotChange is set, the routine returns at once, so neither the connection status
        ' nor IconButton5 is touched.
        If DoNotChange Then
            Exit Sub 'Für Prozessänderung
        End If
        ' Any accepted input change first sets the connection status to False through
        ' Set_Connection_Status, before the button is shown or hidden.
        Set_Connection_Status(False)
        ' Only index 0 of ComboBox4 is checked; for any other index IconButton5 keeps its current
        ' visibility.
        If ComboBox4.SelectedIndex = 0 Then 'SQL-Express
            If ComboBox1.SelectedIndex = 0 Then 'Windows
                ' Index 0 of ComboBox1 needs both TextBox3 and TextBox4 to be non-empty; any other
                ' index needs only TextBox1.
                If Len(TextBox3.Text) > 0 And Len(TextBox4.Text) > 0 Then
                    IconButton5.Visible = True
                Else
                    IconButton5.Visible = False
                End If
            Else
                If Len(TextBox1.Text) > 0 Then
                    IconButton5.Visible = True
                Else
                    IconButton5.Visible = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Entscheidungsbaum
    ''' </summary>
    ''' <param name="LoadMyControl"></param>
    ''' <returns></returns>
    Private Function ResizeMyForm(Optional LoadMyControl As Boolean = False)
        Me.ToolStripProgressBar1.Width = 140
        Me.ToolStripProgressBar1.Minimum = 1
        Me.ToolStripProgressBar1.Maximum = 100
        ' Value is set after Minimum and Maximum, so it starts at 1, inside the 1 to 100 range.
        Me.ToolStripProgressBar1.Value = ToolStripProgressBar1.Minimum
        Me.ToolStripStatusLabel1.Width = 90
        Me.ToolStripGesamt.Width = 40
        Me.ToolStripStatusLabel3.Width = 90
        Me.ToolStripUpdate.Width = 40
        Me.ToolStripStatus.Width = 120
        Me.ToolStripRegistercode.Width = 80
        '--------------------------------------------------------------------------
        Me.ToolStripStatusLabel1.Text = "Verarbeitet"
        Me.ToolStripGesamt.Text = "0"
        Me.ToolStripStatusLabel3.Text = "Gesamt"
        Me.ToolStripUpdate.Text = "0"
        Me.ToolStripStatus.Text = ""
        Me.ToolStripStatusLabel6.Text = ""
        ' Label6 takes the width that remains, e.g. a strip 800 wide gives 800 - 610 (the fixed
        ' widths plus 10) = 190.
        Me.ToolStripStatusLabel6.Width = Me.StatusStrip1.Width - _
        Me.ToolStripProgressBar1.Width - _
        Me.ToolStripStatusLabel1.Width - _
        Me.ToolStripGesamt.Width - _
        Me.ToolStripStatusLabel3.Width - _
        Me.ToolStripUpdate.Width - _
        Me.ToolStripStatus.Width - _
        Me.ToolStripRegistercode.Width - 10
        ToolStripRegistercode.TextAlign = ContentAlignment.MiddleRight
        ' The list view is reset only when LoadMyControl is True: items and columns are cleared
        ' and one column, 25 narrower than the list, is added.
        If LoadMyControl Then
            'ListView
            ListView1.View = View.Details
            ListView1.FullRowSelect = True
            ListView1.Scrollable = True
            ListView1.Clear()
            With ListView1.Columns
                .Clear()
                .Add("Datei").Width = ListView1.Width - 25
            End With
        End If
    End Function

    ''' <summary>
    ''' Teste die Connection ist Ok
    ''' </summary>
    ''' <returns></returns>
    Private Function TestSettings() As Boolean

        ' The result stays False unless ComboBox2 has items and the check on the current
        ' connection string succeeds; the hourglass object lives only for the Using block.
        TestSettings = False
        'Testen ob Verbindung noch Ok
        Using New CHourGlass(Me)
            If ComboBox2.Items.Count > 0 Then
                Dim ConnectionString As String = mdlDatabase.Get_MyConnectionStrg()
                If mdlafs.IsSYRINEXDataBase(ConnectionString, ComboBox4.SelectedIndex, False) Then
                    'Ok, no Change
                    TestSettings = True
                End If
            End If
        End Using

    End Function

    ''' <summary>
    ''' Suche einen Eintrag in Listview (True gefunden)
    ''' </summary>
    ''' <param name="Listbox"></param>
    ''' <param name="NewPath"></param>
    ''' <param name="Mandant"></param>
    ''' <returns></returns>
    Private Function FindSearchPathListview(ByVal Listbox As ListView, ByVal NewPath As String, ByVal Mandant As String) As Boolean
        FindSearchPathListview = False
        Try
            ' Items are typed as Object, so Subitems is resolved at run time; an item with fewer
            ' than two subitems throws, and the catch ends the whole search with False.
            For Each item As Object In Listbox.Items
                ' Subitem 0 must equal Mandant and subitem 1 must equal NewPath; the first match
                ' stops the loop.
                If NewPath = item.Subitems(1).Text And Mandant = item.Subitems(0).Text Then
                    FindSearchPathListview = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            FindSearchPathListview = False
        End Try
    End Function


    Private Function FindSearchComboBox(ByVal cmb As ComboBox, ByVal myValue As String) As Boolean
        FindSearchComboBox = False
        'Prüfe vorhandener Eintrag
        Try
            Dim intCount As Integer
            For intCount = 0 To cmb.Items.Count - 1
                ' Each item is compared by its ToString text, and the first equal entry ends the
                ' loop with True.
                If cmb.Items.Item(intCount).ToString() = myValue Then
                    FindSearchComboBox = True
                    Exit For
                End If
            Next intCount
        Catch ex As Exception
            FindSearchComboBox = False
        End Try
    End Function


    'Eigenen Timer ein- Ausschalten
    Private Sub StartmyTimer(MyOn As Boolean)
        If MyOn Then 'Start
            Button4.Text = "Stoppe Timer"
            ControlValue(False)
            IconButton1.Enabled = False
            Button3.Enabled = False
            Minuten = 0
            Sekunden = 0
            ' Counters restart at zero and the 1000 ms interval makes each Tick one second.
            Timer1.Interval = 1000
            TimerLabel(False)
            Timer1.Start()
            TimerStartet = True
            Label20.Visible = True
            Label21.Visible = True
        Else 'Stop
            ' On stop, Button3 is enabled only when KeineWeiterenDatensaetze returns False.
            If MdlMain.KeineWeiterenDatensaetze() Then
                Button3.Enabled = False
            Else
                Button3.Enabled = True
            End If
            ControlValue(True)
            Button4.Text = "Starte Timer"
            Label21.Text = "00:00"
            Timer1.Stop()
            TimerStartet = False
            Label20.Visible = False
            Label21.Visible = False
        End If
    End Sub

End Class
