' Stand-in for the MetroFramework (MetroModernUI) library, which no registry serves here.
' It holds only the members BrineBex uses; each control is the plain WinForms control it stands for.

Namespace MetroFramework

    Public Enum MetroColorStyle
        [Default] = 0
        Black = 1
        White = 2
        Silver = 3
        Blue = 4
        Green = 5
        Lime = 6
        Teal = 7
        Orange = 8
        Brown = 9
        Pink = 10
        Magenta = 11
        Purple = 12
        Red = 13
        Yellow = 14
    End Enum

    Public Enum MetroThemeStyle
        [Default] = 0
        Light = 1
        Dark = 2
    End Enum

    Public Enum MetroLabelSize
        Small = 0
        Medium = 1
        Tall = 2
    End Enum

    Public Enum MetroLabelWeight
        Light = 0
        Regular = 1
        Bold = 2
    End Enum

    ''' <summary>Shows a plain WinForms message box over the owner and returns the answer.</summary>
    Public NotInheritable Class MetroMessageBox
        Public Shared Function Show(owner As IWin32Window, message As String, title As String, buttons As MessageBoxButtons, icon As MessageBoxIcon) As DialogResult
            Return MessageBox.Show(owner, message, title, buttons, icon)
        End Function
    End Class

End Namespace

Namespace MetroFramework.Components
    Friend Module ComponentsNamespace
    End Module
End Namespace

Namespace MetroFramework.Localization
    Friend Module LocalizationNamespace
    End Module
End Namespace

Namespace MetroFramework.Forms

    Public Enum MetroFormShadowType
        None = 0
        Flat = 1
        DropShadow = 2
        SystemShadow = 3
        AeroShadow = 4
    End Enum

    ''' <summary>
    ''' The real MetroForm draws itself borderless, with a coloured top border and its own header.
    ''' This stub is an ordinary Form, so Style, Theme, ShadowType and DisplayHeader are stored but
    ''' change nothing.
    ''' </summary>
    Public Class MetroForm
        Inherits Form
        Public Property Style As MetroColorStyle = MetroColorStyle.Blue
        Public Property Theme As MetroThemeStyle = MetroThemeStyle.Light
        Public Property ShadowType As MetroFormShadowType = MetroFormShadowType.Flat
        Public Property DisplayHeader As Boolean = True
    End Class

End Namespace

Namespace MetroFramework.Controls

    Public Class MetroButton
        Inherits Button
        Public Property Style As MetroColorStyle
        Public Property Theme As MetroThemeStyle
        Public Property UseSelectable As Boolean
        Public Property UseCustomBackColor As Boolean
        Public Property UseCustomForeColor As Boolean
    End Class

    Public Class MetroLabel
        Inherits Label
        Public Property Style As MetroColorStyle
        Public Property Theme As MetroThemeStyle
        Public Property FontSize As MetroLabelSize = MetroLabelSize.Medium
        Public Property FontWeight As MetroLabelWeight = MetroLabelWeight.Light
        Public Property UseCustomBackColor As Boolean
        Public Property UseCustomForeColor As Boolean
    End Class

    Public Class MetroTextBox
        Inherits TextBox
        Public Property Style As MetroColorStyle
        Public Property Theme As MetroThemeStyle
        Public Property UseSelectable As Boolean
        ''' <summary>
        ''' Stored only: this TextBox never draws the watermark, which the real MetroTextBox shows
        ''' while the box is empty.
        ''' </summary>
        Public Property WaterMark As String = ""
        Public Property WaterMarkColor As Color
        Public Property WaterMarkFont As Font
        ''' <summary>The button the designer configures inside the text box; hidden unless made visible.</summary>
        Public ReadOnly Property CustomButton As New MetroButton With {.Visible = False}
    End Class

    Public Class MetroComboBox
        Inherits ComboBox
        Public Property Style As MetroColorStyle
        Public Property Theme As MetroThemeStyle
        Public Property UseSelectable As Boolean
        ''' <summary>
        ''' Stored only; the real MetroComboBox shows this prompt while nothing is selected.
        ''' </summary>
        Public Property PromptText As String = ""
    End Class

    Public Class MetroCheckBox
        Inherits CheckBox
        Public Property Style As MetroColorStyle
        Public Property Theme As MetroThemeStyle
        Public Property UseSelectable As Boolean
    End Class

    ''' <summary>An on/off switch: a check box drawn as a button.</summary>
    Public Class MetroToggle
        Inherits CheckBox
        Public Property Style As MetroColorStyle
        Public Property Theme As MetroThemeStyle
        Public Property UseSelectable As Boolean
        Public Sub New()
            Appearance = Appearance.Button
            TextAlign = ContentAlignment.MiddleCenter
        End Sub
        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            Text = If(Checked, "An", "Aus")
            MyBase.OnCheckedChanged(e)
        End Sub
    End Class

    Public Class MetroTabControl
        Inherits TabControl
        Public Property Style As MetroColorStyle
        Public Property Theme As MetroThemeStyle
        Public Property UseSelectable As Boolean
    End Class

    ''' <summary>A list view; with OwnerDraw set it draws its header and rows the default way.</summary>
    Public Class MetroListView
        Inherits ListView
        Public Property Style As MetroColorStyle
        Public Property Theme As MetroThemeStyle
        Public Property UseSelectable As Boolean
        Protected Overrides Sub OnDrawColumnHeader(e As DrawListViewColumnHeaderEventArgs)
            e.DrawDefault = True
            MyBase.OnDrawColumnHeader(e)
        End Sub
        Protected Overrides Sub OnDrawItem(e As DrawListViewItemEventArgs)
            e.DrawDefault = True
            MyBase.OnDrawItem(e)
        End Sub
        Protected Overrides Sub OnDrawSubItem(e As DrawListViewSubItemEventArgs)
            e.DrawDefault = True
            MyBase.OnDrawSubItem(e)
        End Sub
    End Class

    Public Class MetroProgressBar
        Inherits ProgressBar
        Public Property Style As MetroColorStyle
        Public Property Theme As MetroThemeStyle
    End Class

End Namespace
