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

End Class
