Imports System.Runtime.InteropServices

Public Class CHourGlass
        Implements IDisposable
        '''' <summary>
        '''' die Form deren Cursor geändert werden soll
        '''' </summary>
        Private ReadOnly _formInstance As Form

        '''' <summary>
        '''' ein einfacher Instanzen-Zähler, damit man aus verschiedenen Methoden
        '''' die Sanduhr anzeigen, ohne sie gleich wieder auszuschalten
        '''' (aber die der letzen gerade beendeten Instanz ausmacht)
        '''' </summary>
        Private Shared _instanceCounter As Integer

        ''' <summary>
        ''' erstellt eine neue Instanz dieses Objektes mit der übergebenen Form.
        ''' und sorgt dafür, dass der Cursor geändert wird
        ''' </summary>
        ''' <param name="pFormInstance"></param>
        Public Sub New(pFormInstance As Form)
            _formInstance = pFormInstance
            _instanceCounter += 1

            '' Cursor einschalten
            Enabled = True
        End Sub

        ''' <summary>
        ''' mit diesem Befehl kann man sich selbst wieder aus dem Speicher, d. H. den Sanduhr-Modus beenden
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            _instanceCounter -= 1

            '' irgendwo schalten wir den Cursor wieder aus ===> aber erst am Ende !!!!
            Enabled = False
        End Sub

        ''' <summary>
        ''' schaltet die Sanduhr ein bzw. aus.
        ''' Man sollte hier .. etablierte Mechanismen nutzen oder ein entsprechendes
        ''' Formular erstellen
        ''' </summary>
        Public Property Enabled As Boolean
            Get
                Return _formInstance.UseWaitCursor
            End Get
            Set(value As Boolean)
                '' ohne Form macht es nicht wirklich Sinn .. unzulässige Aktion
                If _formInstance Is Nothing Then
                    Exit Property
                End If

                '' wenn kein Status-Wechsel, auch nichts besonderes machen ..
                If Enabled = value Then
                    Exit Property
                End If

                '' faulen Zauber vermeiden ..
                If Application.UseWaitCursor AndAlso Not value Then
                    Exit Property
                End If

                '' Anzahl der Instanzen beachten
                If value = False AndAlso _instanceCounter > 0 Then
                    Exit Property
                End If

                _formInstance.UseWaitCursor = value

                '' wir aktualisieren grob den Cursor des Apps ..
                If _formInstance.InvokeRequired = True Then
                    _formInstance.BeginInvoke(Sub()
                                                  If _formInstance.Handle <> IntPtr.Zero Then
                                                      SendMessage(_formInstance.Handle, &H20, _formInstance.Handle, CType(1, IntPtr))
                                                  End If
                                              End Sub)
                Else
                    If _formInstance.Handle <> IntPtr.Zero Then SendMessage(_formInstance.Handle, &H20, _formInstance.Handle, CType(1, IntPtr))
                End If

            End Set
        End Property

    <DllImport("user32.dll", EntryPoint:="SendMessage")>
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wp As IntPtr, ByVal lp As IntPtr) As IntPtr
    End Function

    End Class
