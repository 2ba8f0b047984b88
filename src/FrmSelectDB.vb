''' <summary>
''' Lets the user pick a SQL Server instance from a list and returns its name. Callers use the
''' ShowDialog overload, which fills the list and then blocks. A double-click or the button stores
''' the chosen text in m_ReturnText and sets DialogResult before closing, and the overload copies
''' m_ReturnText into the caller's ByRef argument. A placeholder entry fills the list when no server
''' is found, and choosing it counts as Cancel.
''' </summary>
Public Class FrmSelectDB
    Protected m_BlankValid As Boolean = True
    ''' <summary>
    ''' Text handed back to the caller once the dialog closes. Every cancel path resets it to empty.
    ''' </summary>
    Protected m_ReturnText As String = ""
    ''' <summary>
    ''' Form loads
    ''' </summary>
    ''' <param name="TitleText">set  Title of Form</param>
    ''' <param name="EnteredText">returns value from listbox</param>
    ''' <param name="myLoadingForm">reference to Mainform for centering</param>
    Public Overloads Function ShowDialog(TitleText As String, ByRef EnteredText As String, ByVal BlankValid As Boolean, ByVal myLoadingForm As Form) As DialogResult
        SetMyFormColors(Me, "")
        ControlBox = False
        ' Centres this form over myLoadingForm, so the caller must pass a form and not Nothing.
        Location = New System.Drawing.Point((myLoadingForm.Width - Width) / 2 + myLoadingForm.Location.X, (myLoadingForm.Height - Height) / 2 + myLoadingForm.Location.Y)
        m_BlankValid = BlankValid
        Text = TitleText
        ListBox1.Items.Clear()
        ' Processes pending window messages so the cleared form can repaint before the server
        ' lookup runs.
        Application.DoEvents()
        Using New CHourGlass(Me)
            Try
                Dim blnFoundServer As Boolean = False
                Dim Servers As SqlServer.ServerInstance() = SqlServer.EnumerateServers
                For i = 0 To Servers.Length - 1
                    ListBox1.Items.Add(Servers(i).Name)
                Next
                ' This placeholder text must match the string checked in ListBox1_DoubleClick, or
                ' choosing it would return it as a server name.
                If ListBox1.Items.Count = 0 Then ListBox1.Items.Add("Keinen SQL Server gefunden")
            Catch ex As Exception
                ' open errlogfile
                Dim stackTrace As New StackTrace(True)
                ' Frame 0 is the method that built this StackTrace, so the log gets this catch
                ' block's file and line, not the throw site.
                Dim strFilename As String = stackTrace.GetFrame(0).GetFileName()
                Dim LineNumber As Integer = stackTrace.GetFrame(0).GetFileLineNumber()
                WriteErrorLogFile("StartTheForm", strFilename, LineNumber, ex.Message)
                ListBox1.Items.Add("Keinen SQL Server gefunden")
            End Try
        End Using
        ' Blocks until a handler calls Close. DialogResult and m_ReturnText are read only after
        ' that.
        MyBase.ShowDialog()
        EnteredText = m_ReturnText
        ShowDialog = Me.DialogResult
    End Function

    Sub GetAll_SQLServers(ByVal lstList As ListBox)
        Dim Servers As System.Data.DataTable
        Dim r As DataRow
        Servers = System.Data.Sql.SqlDataSourceEnumerator.Instance.GetDataSources
        With lstList
            For Each r In Servers.Rows
                ' Each row of the enumerator's table gives server name, instance name, clustered
                ' flag and version, formatted as server/instance - clustered: version.
                lstList.Items.Add(r(0).ToString() & "/" & r(1).ToString() & "   -   " & r(2).ToString() & ":    " & r(3).ToString()) 'Serveradresse hinzufügen
            Next
        End With
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.DialogResult = Global.System.Windows.Forms.DialogResult.Cancel
        m_ReturnText = ""
        Me.Close()
    End Sub

    Private Sub ListBox1_DoubleClick(sender As Object, e As EventArgs) Handles ListBox1.DoubleClick
        ' A missing selection or blank item text is treated like the placeholder and closes with
        ' Cancel.
        If ListBox1.SelectedItem IsNot Nothing AndAlso ListBox1.SelectedItem.ToString <> "" Then
            If ListBox1.SelectedItem.ToString = "Keinen SQL Server gefunden" Then
                Me.DialogResult = Global.System.Windows.Forms.DialogResult.Cancel
                m_ReturnText = ""
            Else
                m_ReturnText = ListBox1.SelectedItem.ToString
                Me.DialogResult = Global.System.Windows.Forms.DialogResult.OK
            End If
        Else
            Me.DialogResult = Global.System.Windows.Forms.DialogResult.Cancel
            m_ReturnText = ""
        End If
        Me.Close()
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged

    End Sub
    Public Sub GetAllSQLServerInNetwork(ByRef oList As ListBox)

        Dim X As Int64

    End Sub

    Private Sub FrmSelectDB_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
End Class
