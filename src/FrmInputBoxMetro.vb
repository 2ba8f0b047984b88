''' <summary>
''' Eingabefeld im Metro-Design, z. B. für die Seriennummer. Der eingegebene Text kommt über den
''' ByRef-Parameter von ShowDialog zurück.
''' </summary>
Public Class FrmInputBoxMetro
    Inherits MetroFramework.Forms.MetroForm

    ''' <summary>
    ''' TextBox1 is the only input field: ShowDialog fills it with the caller's text before showing
    ''' the form, and the OK handler reads it back trimmed.
    ''' </summary>
    Friend WithEvents TextBox1 As MetroFramework.Controls.MetroTextBox
    Friend WithEvents LabelPrompt As MetroFramework.Controls.MetroLabel
    Friend WithEvents ButtonOK As MetroFramework.Controls.MetroButton
    Friend WithEvents ButtonAbbrechen As MetroFramework.Controls.MetroButton

    ''' <summary>
    ''' m_BlankValid is set by ShowDialog before the form opens and is read only by the OK handler.
    ''' m_ReturnText is what ShowDialog hands back through EnteredText; every cancel path sets it to
    ''' "".
    ''' </summary>
    Protected m_BlankValid As Boolean = True
    Protected m_ReturnText As String = ""

    Public Sub New()
        TextBox1 = New MetroFramework.Controls.MetroTextBox With {.Location = New Point(20, 90), .Size = New Size(360, 23), .TabIndex = 0}
        LabelPrompt = New MetroFramework.Controls.MetroLabel With {.Location = New Point(20, 64), .Size = New Size(360, 20), .Text = "Seriennummer:"}
        ButtonOK = New MetroFramework.Controls.MetroButton With {.Location = New Point(200, 130), .Size = New Size(85, 28), .Text = "OK", .TabIndex = 1}
        ButtonAbbrechen = New MetroFramework.Controls.MetroButton With {.Location = New Point(295, 130), .Size = New Size(85, 28), .Text = "Abbrechen", .TabIndex = 2}
        Controls.AddRange(New Control() {TextBox1, LabelPrompt, ButtonOK, ButtonAbbrechen})
        ClientSize = New Size(400, 175)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ' The start position is Manual so that the Location computed in ShowDialog is kept when
        ' the form opens.
        StartPosition = FormStartPosition.Manual
        ' Enter runs ButtonOK and Escape runs ButtonAbbrechen, so both keys pass through the same
        ' handlers, and the same blank check, as the clicks.
        AcceptButton = ButtonOK
        CancelButton = ButtonAbbrechen
    End Sub

    ''' <summary>
    ''' Zeigt das Eingabefeld über myLoadingForm.
    ''' </summary>
    ''' <param name="TitleText">Text in der Titelzeile</param>
    ''' <param name="PromptText">Hinweis über dem Eingabefeld, leer lässt den Standardtext</param>
    ''' <param name="EnteredText">Referenz Übergabe des eingegebenen Textes</param>
    ''' <param name="BlankValid">ob OK mit leerem Text erlaubt ist</param>
    ''' <param name="myLoadingForm">Referenz Form</param>
    Public Overloads Function ShowDialog(TitleText As String, PromptText As String, ByRef EnteredText As String, BlankValid As Boolean, myLoadingForm As Form) As DialogResult
        SetMyMetroFormColors(Me, MetroColor, "")
        ControlBox = False
        ' Centres the box over myLoadingForm, which must not be Nothing. For example, an owner 800
        ' wide at X = 100 and a box 400 wide give X = (800 − 400) / 2 + 100 = 300; Y comes from
        ' the heights in the same way.
        Location = New Point(CInt((myLoadingForm.Width - Width) / 2 + myLoadingForm.Location.X), CInt((myLoadingForm.Height - Height) / 2 + myLoadingForm.Location.Y))

        m_BlankValid = BlankValid
        Me.Text = TitleText
        ' An empty PromptText keeps the label text set in the constructor.
        If PromptText <> "" Then LabelPrompt.Text = PromptText
        TextBox1.Text = EnteredText

        ' The base ShowDialog blocks until a button handler closes the form, so m_ReturnText is
        ' final when the next line copies it into EnteredText.
        ShowDialog()

        EnteredText = m_ReturnText
        Return DialogResult
    End Function

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' With BlankValid False, an entry of only spaces also counts as blank. OK then acts like
        ' Abbrechen: the result is Cancel and the returned text is empty.
        If Not m_BlankValid AndAlso Trim(TextBox1.Text) = "" Then
            DialogResult = DialogResult.Cancel
            m_ReturnText = ""
        Else
            DialogResult = DialogResult.OK
            m_ReturnText = Trim(TextBox1.Text)
        End If
        Me.Close()
    End Sub

    Private Sub ButtonAbbrechen_Click(sender As Object, e As EventArgs) Handles ButtonAbbrechen.Click
        DialogResult = DialogResult.Cancel
        m_ReturnText = ""
        Me.Close()
    End Sub

End Class
