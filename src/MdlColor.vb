' Holds the application's light and dark colour settings and applies them to forms. ColorModus
' picks the light or dark field set used for plain WinForms controls by SetMyFormColors and the
' focus helpers. SetMyMetroFormColors instead takes a palette index: GetMyColor maps it to an RGB
' accent for FontAwesome icons, and the same index shifted by 3 becomes the MetroFramework style
' of the form and its Metro controls. FindControlRecursive supplies the full control tree for the
' Metro path, while the plain path only walks the form's direct children. All colours are public
' module fields read at the moment of each call, so a change takes effect on the next call, not on
' controls already painted.
Imports FontAwesome.Sharp
Imports MetroFramework
Imports MetroFramework.Controls
Imports MetroFramework.Forms


Public Module MdlColor                                  'Werttypen 100%, insb. die Background- und Controlfarben
    ''' <summary>
    ''' Selects the scheme for the non-Metro routines: 0 picks the Light fields, and SetMyFormColors
    ''' and the focus helpers treat any other value as dark. SetControlColors1 ignores this field
    ''' and takes its own mode argument.
    ''' </summary>
    Public ColorModus As Integer                    '0 = Hell 1= Dunkel
    ''' <summary>
    ''' A structure with only Shared fields, used as a named colour table; GetMyColor reads it by
    ''' index without ever creating an instance.
    ''' </summary>
    Public Structure MyRGBColors                            'RGB-Werte aus denen Farben erstellt werden
        Public Shared Silver As Color = Color.FromArgb(85, 85, 85)
        Public Shared Blue As Color = Color.FromArgb(0, 174, 219)
        Public Shared Green As Color = Color.FromArgb(0, 177, 89)
        Public Shared Lime As Color = Color.FromArgb(142, 188, 0)
        Public Shared Teal As Color = Color.FromArgb(0, 170, 173)
        Public Shared Orange As Color = Color.FromArgb(243, 119, 53)
        Public Shared Brown As Color = Color.FromArgb(165, 81, 0)
        Public Shared Pink As Color = Color.FromArgb(213, 113, 189)
        Public Shared Margenta As Color = Color.FromArgb(255, 0, 148)
        Public Shared Purple As Color = Color.FromArgb(124, 65, 153)
        Public Shared Red As Color = Color.FromArgb(209, 17, 65)
        Public Shared Yellow As Color = Color.FromArgb(255, 196, 37)
    End Structure

    ''' <summary>
    ''' The Light/Dark pairs below are plain public fields read at each call, so a caller may retune
    ''' a colour at runtime and it shows up the next time a Set or focus routine runs; controls
    ''' already coloured keep their old values until then.
    ''' </summary>
    Public DarkFormColor As Color = Color.DimGray                    'Dunkler Hintergrund
    Public DarkIconColor As Color = Color.DarkSalmon                 'Icons in dunkler Darstellung
    Public DarkListView1BackColor As Color = Color.Gray              'Listview in dunkler Darstellung Hintergrund
    Public DarkListView1ForeColor As Color = Color.White             'Listview Schrift
    Public DarkControlsBackColor As Color = Color.DimGray            'Hintergrund einer Checkbox
    Public DarkControlsForeColor As Color = Color.White              'Schrift einer Checkbox
    Public DarkTextBackColor As Color = Color.Gray
    Public DarkTextForeColor As Color = Color.White
    Public DarkHighLightTextBackColor As Color = Color.AntiqueWhite
    Public DarkHighLightTextForeColor As Color = Color.Black
    Public DarkButtonBackcolor As Color = Color.SteelBlue
    Public DarkButtonBorderColor As Color = Color.White
    Public DarkButtonForeColor As Color = Color.White
    Public LightFormColor As Color = Color.Silver
    Public LightIconColor As Color = Color.DimGray
    Public LightListView1BackColor As Color = SystemColors.Window
    Public LightListView1ForeColor As Color = Color.DimGray
    Public LightControlsBackColor As Color = Color.Silver
    Public LightControlsForeColor As Color = Color.Black
    Public LightTextBackColor As Color = SystemColors.Window
    Public LightTextForeColor As Color = SystemColors.WindowText
    Public LightHighLightTextBackColor As Color = Color.AntiqueWhite
    Public LightHighLightTextForeColor As Color = Color.Black
    Public LightButtonBackcolor As Color = Color.SteelBlue
    Public LightButtonBorderColor As Color = Color.White
    Public LightButtonForeColor As Color = Color.White
    Public MetroColor As Integer
    ''' <summary>
    ''' Maps a palette index to an RGB colour in the order of MyRGBColors: 0 gives Silver, 3 gives
    ''' Lime, 11 gives Yellow. The parameter shadows the module field of the same name, so that
    ''' field plays no part in the result.
    ''' </summary>
    Public Function GetMyColor(MetroColor As Integer) As Color
        Dim MyColor As Color
        Select Case MetroColor
            Case 0
                MyColor = MyRGBColors.Silver
            Case 1
                MyColor = MyRGBColors.Blue
            Case 2
                MyColor = MyRGBColors.Green
            Case 3
                MyColor = MyRGBColors.Lime
            Case 4
                MyColor = MyRGBColors.Teal
            Case 5
                MyColor = MyRGBColors.Orange
            Case 6
                MyColor = MyRGBColors.Brown
            Case 7
                MyColor = MyRGBColors.Pink
            Case 8
                MyColor = MyRGBColors.Margenta
            Case 9
                MyColor = MyRGBColors.Purple
            Case 10
                MyColor = MyRGBColors.Red
            Case 11
                MyColor = MyRGBColors.Yellow
            ' Negative or above-11 indices fall back to Lime, the same colour as index 3, so every
            ' input yields one of the table's colours.
            Case Else
                MyColor = MyRGBColors.Lime
        End Select
        Return MyColor
    End Function
    ''' <summary>
    ''' MetroColor is a palette index used both for icon colours and, shifted, for Metro styles;
    ''' MyExcludeControls is a single string searched for each control's name, not a parsed list.
    ''' </summary>
    Public Sub SetMyMetroFormColors(Frm As MetroForm, Optional MetroColor As Integer = 3, Optional MyExcludeControls As String = "")
        ' The style value is the index plus 3 and is not clamped the way GetMyColor clamps: the
        ' default index 3 gives style 6 together with the Lime icon colour, and every Metro
        ' control below receives the same shifted value.
        Frm.Style = MetroColor + 3                                                          'Farbstil der Form setzen
        Dim i As Integer

        Dim MyColor As Color
        MyColor = GetMyColor(MetroColor)
        ' Collects the form itself and every nested control depth-first, so controls inside panels
        ' and tab pages are restyled too, unlike in SetMyFormColors.
        Dim ctrlists = FindControlRecursive(New List(Of Control), Frm)                      'Alle Controls der Form holen

        Dim Excluded As Boolean
        For Each ctrl As Control In ctrlists
            If Len(MyExcludeControls) > 0 Then
                ' Substring match: a control is skipped whenever its Name occurs anywhere in the
                ' exclusion string, so with "btnSaveAll" listed, a control named "btnSave" is
                ' excluded as well.
                If InStr(MyExcludeControls, ctrl.Name) > 0 Then
                    Excluded = True
                Else
                    Excluded = False
                End If
            Else
                Excluded = False
            End If
            If Excluded = False Then
                ' GetType Is compares exact types, so a class derived from one of these Metro
                ' controls matches no branch and keeps its style.
                If ctrl.GetType Is GetType(MetroToggle) Then                                 'Werte bei Toogle Buttons setzen
                    Dim mtb As MetroFramework.Controls.MetroToggle
                    ' Assigning a Control to the typed variable relies on implicit narrowing,
                    ' which compiles only with Option Strict off; the exact-type test above
                    ' ensures the conversion succeeds.
                    mtb = ctrl
                    mtb.Style = MetroColor + 3
                ElseIf ctrl.GetType Is GetType(MetroButton) Then                                 'Werte bei MetroButton setzen
                    Dim mtb As MetroFramework.Controls.MetroButton
                    mtb = ctrl
                    mtb.Style = MetroColor + 3
                ElseIf ctrl.GetType Is GetType(MetroComboBox) Then                                 'Werte bei ComboBox setzen
                    Dim mtb As MetroFramework.Controls.MetroComboBox
                    mtb = ctrl
                    mtb.Style = MetroColor + 3
                ElseIf ctrl.GetType Is GetType(MetroTextBox) Then                                 'Werte bei Textbox setzen
                    Dim mtb As MetroFramework.Controls.MetroTextBox
                    mtb = ctrl
                    mtb.Style = MetroColor + 3
                ElseIf ctrl.GetType Is GetType(MetroCheckBox) Then                                 'Werte bei Checkbox setzen
                    Dim mtb As MetroFramework.Controls.MetroCheckBox
                    mtb = ctrl
                    mtb.Style = MetroColor + 3
                ElseIf ctrl.GetType Is GetType(MetroTabControl) Then                                 'Werte bei Tabcontrol setzen
                    Dim mtb As MetroFramework.Controls.MetroTabControl
                    mtb = ctrl
                    mtb.Style = MetroColor + 3
                ElseIf ctrl.GetType Is GetType(MetroProgressBar) Then                                 'Werte bei Progressbar setzen
                    Dim mtb As MetroFramework.Controls.MetroProgressBar
                    mtb = ctrl
                    mtb.Style = MetroColor + 3
                ElseIf ctrl.GetType Is GetType(MetroListView) Then                                 'Werte bei MetroListview setzen
                    Dim mtb As MetroFramework.Controls.MetroListView
                    mtb = ctrl
                    mtb.Style = MetroColor + 3
                ElseIf ctrl.GetType Is GetType(MetroLabel) Then                                 'Werte bei MetroLabel setzen
                    Dim mtb As MetroFramework.Controls.MetroLabel
                    mtb = ctrl
                    mtb.Style = MetroColor + 3
                ElseIf ctrl.GetType Is GetType(IconButton) Then
                    ' FontAwesome icons have no Metro style; they take the RGB accent from
                    ' GetMyColor instead, e.g. index 1 gives (0, 174, 219).
                    Dim IcBTN As FontAwesome.Sharp.IconButton
                    IcBTN = ctrl
                    IcBTN.IconColor = MyColor
                ElseIf ctrl.GetType Is GetType(IconPictureBox) Then
                    Dim IcPic As FontAwesome.Sharp.IconPictureBox
                    IcPic = ctrl
                    IcPic.IconColor = MyColor
                End If
            End If
            i = i + 1
        Next
        ' One repaint of the form after all properties are set, rather than one per control.
        Frm.Refresh()
    End Sub
    ''' <summary>
    ''' Pre-order depth-first walk: each parent is added before its children, and the same list
    ''' instance is filled and returned, so a list that already holds controls gets the new ones
    ''' appended after them.
    ''' </summary>
    Public Function FindControlRecursive(list As List(Of Control), parent As Control) As List(Of Control)
        ' A Nothing parent adds nothing and returns the list as passed.
        If parent Is Nothing Then Return list
        list.Add(parent)
        For Each child As Control In parent.Controls
            FindControlRecursive(list, child)
        Next
        Return list
    End Function
    ''' <summary>
    ''' Applies the Light or Dark field set chosen by ColorModus to the form background and to the
    ''' controls the form directly contains.
    ''' </summary>
    Public Sub SetMyFormColors(Frm As System.Windows.Forms.Form, Optional MyExcludeControls As String = "")

        ' The background is set first; in the branches below, ColorModus 0 means light and any
        ' other value means dark.
        If ColorModus = 0 Then
            Frm.BackColor = LightFormColor
        Else
            Frm.BackColor = DarkFormColor
        End If

        Dim Excluded As Boolean

        ' Only Frm.Controls is walked, not the nested tree: a TextBox inside a GroupBox or Panel
        ' is not visited here, and the container itself is recoloured only if its exact type has a
        ' branch below.
        For Each ctrl As Control In Frm.Controls        'jedes Control der Form durchlaufen
            If Len(MyExcludeControls) > 0 Then
                ' Same substring exclusion rule as in SetMyMetroFormColors.
                If InStr(MyExcludeControls, ctrl.Name) > 0 Then
                    Excluded = True
                Else
                    Excluded = False
                End If
            Else
                Excluded = False
            End If
            If Excluded = False Then
                ' Branches compare exact types, so each control gets at most one treatment, and a
                ' subclass of TextBox, for instance, is left unchanged.
                If ctrl.GetType Is GetType(RichTextBox) Then                                 'Werte bei RichTextBox setzen
                    If ColorModus = 0 Then
                        CType(ctrl, RichTextBox).ForeColor = LightTextForeColor
                        CType(ctrl, RichTextBox).BackColor = LightTextBackColor
                    Else
                        CType(ctrl, RichTextBox).ForeColor = DarkTextForeColor
                        CType(ctrl, RichTextBox).BackColor = DarkTextBackColor
                    End If
                ElseIf ctrl.GetType Is GetType(System.Windows.Forms.TextBox) Then                                 'Werte bei normaler Textbox setzen
                    If ColorModus = 0 Then
                        CType(ctrl, TextBox).ForeColor = LightTextForeColor
                        CType(ctrl, TextBox).BackColor = LightTextBackColor
                    Else
                        CType(ctrl, TextBox).ForeColor = DarkTextForeColor
                        CType(ctrl, TextBox).BackColor = DarkTextBackColor
                    End If
                ElseIf ctrl.GetType Is GetType(ComboBox) Then                                 'Werte bei normaler ComboBox setzen
                    If ColorModus = 0 Then
                        CType(ctrl, ComboBox).ForeColor = LightTextForeColor
                        CType(ctrl, ComboBox).BackColor = LightTextBackColor
                    Else
                        CType(ctrl, ComboBox).ForeColor = DarkTextForeColor
                        CType(ctrl, ComboBox).BackColor = DarkTextBackColor
                    End If
                ElseIf ctrl.GetType Is GetType(IconButton) Then
                    If ColorModus = 0 Then
                        CType(ctrl, IconButton).IconColor = LightIconColor
                    Else
                        CType(ctrl, IconButton).IconColor = DarkIconColor
                    End If
                ElseIf ctrl.GetType Is GetType(IconPictureBox) Then
                    If ColorModus = 0 Then
                        CType(ctrl, IconPictureBox).IconColor = LightIconColor
                        CType(ctrl, IconPictureBox).BackColor = LightFormColor
                    Else
                        CType(ctrl, IconPictureBox).IconColor = DarkIconColor
                        CType(ctrl, IconPictureBox).BackColor = DarkFormColor
                    End If
                ElseIf ctrl.GetType Is GetType(ListView) Then
                    If ColorModus = 0 Then
                        CType(ctrl, ListView).ForeColor = LightListView1ForeColor
                        CType(ctrl, ListView).BackColor = LightListView1BackColor
                        CType(ctrl, ListView).BorderStyle = BorderStyle.FixedSingle
                    Else
                        CType(ctrl, ListView).ForeColor = DarkListView1ForeColor
                        CType(ctrl, ListView).BackColor = DarkListView1BackColor
                        CType(ctrl, ListView).BorderStyle = BorderStyle.None
                    End If
                ElseIf ctrl.GetType Is GetType(ListViewExtended) Then
                    ' ListViewExtended gets its own branch because the exact-type test for
                    ' ListView above never matches it, whatever its base class.
                    If ColorModus = 0 Then
                        CType(ctrl, ListViewExtended).ForeColor = LightListView1ForeColor
                        CType(ctrl, ListViewExtended).BackColor = LightListView1BackColor
                        CType(ctrl, ListViewExtended).BorderStyle = BorderStyle.FixedSingle
                    Else
                        CType(ctrl, ListViewExtended).ForeColor = DarkListView1ForeColor
                        CType(ctrl, ListViewExtended).BackColor = DarkListView1BackColor
                        CType(ctrl, ListViewExtended).BorderStyle = BorderStyle.None
                    End If
                ElseIf ctrl.GetType Is GetType(ListBox) Then
                    If ColorModus = 0 Then
                        CType(ctrl, ListBox).ForeColor = LightListView1ForeColor
                        CType(ctrl, ListBox).BackColor = LightListView1BackColor
                        ' In light mode list boxes get a sunken Fixed3D border, while the list
                        ' views above get FixedSingle; in dark mode all three have no border.
                        CType(ctrl, ListBox).BorderStyle = BorderStyle.Fixed3D
                    Else
                        CType(ctrl, ListBox).ForeColor = DarkListView1ForeColor
                        CType(ctrl, ListBox).BackColor = DarkListView1BackColor
                        CType(ctrl, ListBox).BorderStyle = BorderStyle.None
                    End If
                ElseIf ctrl.GetType Is GetType(Label) Then
                    If ColorModus = 0 Then
                        CType(ctrl, Label).ForeColor = LightControlsForeColor
                        CType(ctrl, Label).BackColor = LightControlsBackColor
                    Else
                        CType(ctrl, Label).ForeColor = DarkControlsForeColor
                        CType(ctrl, Label).BackColor = DarkControlsBackColor
                    End If
                ElseIf ctrl.GetType Is GetType(System.Windows.Forms.CheckBox) Then
                    If CType(ctrl, CheckBox).Enabled = True Then
                        If ColorModus = 0 Then
                            CType(ctrl, CheckBox).ForeColor = LightControlsForeColor
                            CType(ctrl, CheckBox).BackColor = LightControlsBackColor
                        Else
                            CType(ctrl, CheckBox).ForeColor = DarkControlsForeColor
                            CType(ctrl, CheckBox).BackColor = DarkControlsBackColor
                        End If
                    Else
                        If ColorModus = 0 Then
                            CType(ctrl, CheckBox).ForeColor = LightControlsForeColor
                            CType(ctrl, CheckBox).BackColor = LightControlsBackColor
                        Else
                            CType(ctrl, CheckBox).ForeColor = DarkControlsForeColor
                            CType(ctrl, CheckBox).BackColor = DarkControlsBackColor
                        End If
                    End If

                ElseIf ctrl.GetType Is GetType(Button) Then
                    If ColorModus = 0 Then
                        CType(ctrl, Button).ForeColor = LightButtonForeColor
                        CType(ctrl, Button).BackColor = LightButtonBackcolor
                        ' BorderColor and BorderSize show only when the button's FlatStyle is
                        ' Flat; this routine does not set FlatStyle itself.
                        CType(ctrl, Button).FlatAppearance.BorderColor = LightButtonBorderColor
                        CType(ctrl, Button).FlatAppearance.BorderSize = 1
                    Else
                        CType(ctrl, Button).ForeColor = DarkButtonForeColor
                        CType(ctrl, Button).BackColor = DarkButtonBackcolor
                        CType(ctrl, Button).FlatAppearance.BorderColor = DarkButtonBorderColor
                        CType(ctrl, Button).FlatAppearance.BorderSize = 1
                    End If
                End If
            End If

        Next
    End Sub
    ''' <summary>
    ''' Colours one control by an explicit mode instead of ColorModus: only 0 (light) and 1 (dark)
    ''' are handled, and any other value leaves the control unchanged. Only exact Label, GroupBox,
    ''' CheckBox or IconButton types are touched, including GroupBox, which SetMyFormColors has no
    ''' branch for.
    ''' </summary>
    Public Sub SetControlColors1(cControl As System.Windows.Forms.Control, myColorMode As Integer)
        Select Case myColorMode
            Case 0
                If cControl.GetType Is GetType(Label) Then
                    CType(cControl, Label).ForeColor = LightControlsForeColor
                    CType(cControl, Label).BackColor = LightControlsBackColor
                ElseIf cControl.GetType Is GetType(GroupBox) Then
                    CType(cControl, GroupBox).ForeColor = LightControlsForeColor
                    CType(cControl, GroupBox).BackColor = LightControlsBackColor
                ElseIf cControl.GetType Is GetType(CheckBox) Then
                    CType(cControl, CheckBox).ForeColor = LightControlsForeColor
                    CType(cControl, CheckBox).BackColor = LightControlsBackColor
                ElseIf cControl.GetType Is GetType(IconButton) Then
                    CType(cControl, IconButton).IconColor = LightIconColor
                End If
            Case 1
                If cControl.GetType Is GetType(Label) Then
                    CType(cControl, Label).ForeColor = DarkControlsForeColor
                    CType(cControl, Label).BackColor = DarkControlsBackColor
                ElseIf cControl.GetType Is GetType(GroupBox) Then
                    CType(cControl, GroupBox).ForeColor = DarkControlsForeColor
                    CType(cControl, GroupBox).BackColor = DarkControlsBackColor
                ElseIf cControl.GetType Is GetType(CheckBox) Then
                    CType(cControl, CheckBox).ForeColor = DarkControlsForeColor
                    CType(cControl, CheckBox).BackColor = DarkControlsBackColor
                ElseIf cControl.GetType Is GetType(IconButton) Then
                    CType(cControl, IconButton).IconColor = DarkIconColor
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Restores the normal text colours of the current scheme and is the counterpart of
    ''' ControlSetFocusRTF, which swaps in the highlight colours; together the two toggle a
    ''' RichTextBox between highlighted and normal.
    ''' </summary>
    Public Sub ControlLostFocusRTF(ctl As RichTextBox)
        If ColorModus = 0 Then
            ctl.ForeColor = LightTextForeColor
            ctl.BackColor = LightTextBackColor
        Else
            ctl.ForeColor = DarkTextForeColor
            ctl.BackColor = DarkTextBackColor
        End If
    End Sub
    Public Sub ControlSetFocusRTF(ctl As RichTextBox)
        If ColorModus = 0 Then
            ctl.ForeColor = LightHighLightTextForeColor
            ctl.BackColor = LightHighLightTextBackColor
        Else
            ctl.ForeColor = DarkHighLightTextForeColor
            ctl.BackColor = DarkHighLightTextBackColor
        End If
    End Sub
    Public Sub ControlLostFocus(ctl As System.Windows.Forms.TextBox)
        If ColorModus = 0 Then
            ctl.ForeColor = LightTextForeColor
            ctl.BackColor = LightTextBackColor
        Else
            ctl.ForeColor = DarkTextForeColor
            ctl.BackColor = DarkTextBackColor
        End If
    End Sub
    ''' <summary>
    ''' TextBox version of the highlight: besides swapping the colours it selects the whole text, so
    ''' typing replaces the existing content.
    ''' </summary>
    Public Sub ControlSetFocus(ctl As System.Windows.Forms.TextBox)
        If ColorModus = 0 Then
            ctl.ForeColor = LightHighLightTextForeColor
            ctl.BackColor = LightHighLightTextBackColor
        Else
            ctl.ForeColor = DarkHighLightTextForeColor
            ctl.BackColor = DarkHighLightTextBackColor
        End If
        ' Start 0 with length Text.Length covers the whole text, e.g. for "Hello" the selection
        ' runs from 0 to 5, and an empty box gets a zero-length selection.
        ctl.SelectionStart = 0
        ctl.SelectionLength = ctl.Text.Length
    End Sub

End Module
