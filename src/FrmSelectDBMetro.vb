' Shows a modal picker that lists the SQL Server instances found by enumeration and returns the
' name the user double-clicks. The caller uses the ShowDialog overload, which fills the list, runs
' the form modally, then copies m_ReturnText into the ByRef argument. The button and double-click
' handlers set m_ReturnText and DialogResult before closing. If nothing is found or enumeration
' throws, a placeholder entry is listed, and choosing it gives Cancel with an empty name.
Imports System.Data.SqlClient
Imports MetroFramework
Imports System.Windows
Imports MetroFramework.Forms

Public Class FrmSelectDBMetro

    Protected m_BlankValid As Boolean = True
    ''' <summary>
    ''' Holds the chosen server name and stays empty on every cancel path.
    ''' </summary>
    Protected m_ReturnText As String = ""

    Private Sub FrmSelectDBMetro_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Für die Auswahl welche SQL-Datenbank als Ziel Datenbank zu nutzten ist
    ''' </summary>
    ''' <param name="TitleText">Text welcher in der Titel Zeile angezeigt wird</param>
    ''' <param name="EnteredText">Referenz Übergabe der eingegebenen Datenbank Namens </param>
    ''' <param name="myLoadingForm">Referenz Form</param>
    Public Overloads Function ShowDialog(TitleText As String, ByRef EnteredText As String, BlankValid As Boolean, myLoadingForm As Form) As DialogResult

        SetMyMetroFormColors(Me, MetroColor, "")
        ControlBox = False

        ' Centers the dialog over the loading form: an 800-wide form at X=100 with a 400-wide
        ' dialog gives X = (800-400)/2+100 = 300.
        Location = New Point(CInt((myLoadingForm.Width - Width) / 2 + myLoadingForm.Location.X), CInt((myLoadingForm.Height - Height) / 2 + myLoadingForm.Location.Y))

        Me.ListBox1.Items.Clear()
        ' Processes pending messages so the cleared list can repaint before the enumeration runs
        ' on the UI thread.
        System.Windows.Forms.Application.DoEvents()

        m_BlankValid = BlankValid
        Me.Text = TitleText

        Using WaitCursor As CHourGlass = New CHourGlass(Me)

            Try
                Dim ServerBln As Boolean = False

                Dim servers() As SqlServer.ServerInstance = SqlServer.EnumerateServers()
                ' display results to screen
                For i As Integer = 0 To (servers.Length - 1)
                    ListBox1.Items.Add(servers(i).Name)
                Next i

                If ListBox1.Items.Count = 0 Then
                    ListBox1.Items.Add("Keinen SQL Server gefunden")
                End If

            Catch ex As Exception
                Dim FileNameStr As String = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileName()
                Dim LineNumber As Integer = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileLineNumber()
                WriteErrorLogFile("StartTheForm", FileNameStr, CStr(LineNumber), ex.Message)
                ' Lists the placeholder after logging, so the user still sees an entry that closes
                ' the dialog.
                ListBox1.Items.Add("Keinen SQL Server gefunden")
            End Try

        End Using

        ' Blocks until a handler closes the form, by which point DialogResult is already set.
        ShowDialog()

        EnteredText = m_ReturnText

        Return DialogResult

    End Function

    Private Sub MetroButton1_Click(sender As Object, e As EventArgs) Handles MetroButton1.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        m_ReturnText = ""
        Me.Close()
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged

    End Sub

    Private Sub ListBox1_DoubleClick(sender As Object, e As EventArgs) Handles ListBox1.DoubleClick

        If Me.ListBox1.SelectedItem IsNot Nothing AndAlso Me.ListBox1.SelectedItem.ToString <> "" Then
            ' This text must match the placeholder added above exactly, or it would be returned as
            ' a server name.
            If Me.ListBox1.SelectedItem.ToString = "Keinen SQL Server gefunden" Then
                DialogResult = System.Windows.Forms.DialogResult.Cancel
                m_ReturnText = ""
            Else
                m_ReturnText = Me.ListBox1.SelectedItem.ToString
                DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        Else
            DialogResult = System.Windows.Forms.DialogResult.Cancel
            m_ReturnText = ""
        End If

        Me.Close()

    End Sub

End Class
