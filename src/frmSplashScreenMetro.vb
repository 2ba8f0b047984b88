' Applies the shared Metro colour scheme to the splash form when it loads.
Imports MetroFramework
Imports MetroFramework.Components

Public Class frmSplashScreenMetro

    Private Sub frmSplashScreenMetro_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetMyMetroFormColors(Me, MetroColor, "")
    End Sub
End Class
