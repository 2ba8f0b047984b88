' Declares part of the designer-generated main form, a MetroFramework form, holding two controls
' plus flags and counters kept as form-level state.
Imports Ionic.Zip
Imports MetroFramework
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports MetroFramework.Localization
Imports MetroFramework.Controls
Imports System.Management
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Net.Mail
Imports System.Drawing.Printing
Imports MetroFramework.Components
Imports FontAwesome.Sharp

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMainMetro
    Inherits MetroFramework.Forms.MetroForm

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MetroLabel11 As MetroFramework.Controls.MetroLabel
    Friend WithEvents ListViewExtended1 As ListViewExtended

    ''' <summary>
    ''' Public fields, so code outside this class can read or set them; like every Boolean field
    ''' here, they start False.
    ''' </summary>
    Public CancelRunning As Boolean
    Public TimerStartet As Boolean
    ''' <summary>
    ''' Minuten and Sekunden start at zero until assigned.
    ''' </summary>
    Public Minuten As Integer
    Public Sekunden As Integer
    Dim Änderung As Boolean
    Dim DoNotChange As Boolean

    ''' <summary>
    ''' Private to the form and False until set.
    ''' </summary>
    Dim _hasPassedDBTest As Boolean
    Dim _hasPassedMandantTest As Boolean

    Dim NoColorChange As Boolean

End Class
