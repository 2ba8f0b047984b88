Imports System.IO
Imports System.Reflection
Imports System.ComponentModel

Public Class MultipleFileSystemWatcher
 Public Event Changed As EventHandler(Of FileSystemEventArgs)
 Public Event Created As EventHandler(Of FileSystemEventArgs)
 Public Event Deleted As EventHandler(Of FileSystemEventArgs)
 Public Event Disposed As EventHandler(Of EventArgs)
 Public Event [Error] As EventHandler(Of ErrorEventArgs)
 Public Event Renamed As EventHandler(Of RenamedEventArgs)
 ''' <summary>
 ''' One watcher per added path. Adding the same path twice creates two watchers, and each raises
 ''' its own notices.
 ''' </summary>
 Private ReadOnly lWatcher As New List(Of FileSystemWatcher)
 ''' <summary>
 ''' Creates a new empty instance of MultipleFileSystemWatcher
 ''' </summary>
 Public Sub New()
 End Sub

 ''' <summary>
 ''' Creates a new instance of MultipleFileSystemWatcher
 ''' </summary>
 ''' <param name="Paths">Paths wich will be monitored.</param>
 Public Sub New(ByVal Paths As String())
  MyClass.New()
  For Each Path As String In Paths
   AddPath(Path)
  Next Path
 End Sub
 Public Sub New(ByVal Paths As String(), ByVal Pattern As String)
  MyClass.New()
  For Each Path As String In Paths
   AddPath(Path, Pattern)
  Next Path
 End Sub
 ''' <summary>
 ''' Adds a path to monitor.
 ''' </summary>
 ''' <param name="Path">Path to monitor.</param>
 Public Sub AddPath(ByVal Path As String)
  ' "*.*" matches every file, including names without an extension.
  AddPath(Path, "*.*")
 End Sub
 Public Sub AddPath(ByVal Path As String, ByVal Pattern As String)
  lWatcher.Add(NewWatcher(Path, Pattern))
 End Sub
 ''' <summary>
 ''' Removes a path from the watch list.
 ''' </summary>
 ''' <param name="Path">Path to remove.</param>
 Public Sub RemovePath(ByVal Path As String)
  ' Iterates over a copy so removing from lWatcher inside the loop does not break the enumeration.
  ' Every watcher with an equal Path is stopped, released and removed.
  For Each Watcher As FileSystemWatcher In lWatcher.ToList()
   If Watcher.Path = Path Then
    Watcher.Dispose()
    lWatcher.Remove(Watcher)
   End If
  Next Watcher
 End Sub

 ''' <summary>
 ''' Removes all paths from the watch list.
 ''' </summary>
 Public Sub RemoveAll()
  lWatcher.ForEach(Sub(Watcher) Watcher.Dispose())
  lWatcher.Clear()
 End Sub

 Private Function NewWatcher(ByVal Path As String, ByVal Pattern As String) As FileSystemWatcher
  ' The constructor throws if the folder does not exist, so nothing is added to the list. In the
  ' array constructors, this stops the remaining paths from being added.
  Dim Watcher As New FileSystemWatcher(Path, Pattern)
  AddHandler Watcher.Changed, AddressOf FswChanged
  AddHandler Watcher.Created, AddressOf FswCreated
  AddHandler Watcher.Deleted, AddressOf FswDeleted
  AddHandler Watcher.Error, AddressOf FswError
  AddHandler Watcher.Renamed, AddressOf FswRenamed
  ' Handlers are attached before raising starts, so no early notice is lost.
  Watcher.EnableRaisingEvents = True
  Return Watcher
 End Function

 Private Sub FswChanged(ByVal sender As Object, ByVal e As FileSystemEventArgs)
  ' ChangedEvent is the event's backing delegate. It is Nothing while no listener is attached.
  OnEvent(sender, e, ChangedEvent)
 End Sub
 Private Sub FswCreated(ByVal sender As Object, ByVal e As FileSystemEventArgs)
  OnEvent(sender, e, CreatedEvent)
 End Sub
 Private Sub FswDeleted(ByVal sender As Object, ByVal e As FileSystemEventArgs)
  OnEvent(sender, e, DeletedEvent)
 End Sub
 Private Sub FswDisposed(ByVal sender As Object, ByVal e As EventArgs)
  OnEvent(sender, e, DisposedEvent)
 End Sub
 Private Sub FswError(ByVal sender As Object, ByVal e As ErrorEventArgs)
  OnEvent(sender, e, ErrorEvent)
 End Sub
 Private Sub FswRenamed(ByVal sender As Object, ByVal e As RenamedEventArgs)
  OnEvent(sender, e, RenamedEvent)
 End Sub

 Private Sub OnEvent(ByVal sender As Object, ByVal e As EventArgs, ByVal [event] As [Delegate])
  Dim synchronized As Boolean
  Dim success As Boolean = False
  If [event] IsNot Nothing Then
   For Each handler As [Delegate] In [event].GetInvocationList()
    synchronized = False
    success = False
    Try
     Dim target As ISynchronizeInvoke = TryCast(handler.Target, ISynchronizeInvoke)
     ' Notices arrive on a worker thread. Handlers owned by a control are marshalled to its
     ' thread, and Invoke waits until they finish.
     If target IsNot Nothing AndAlso target.InvokeRequired Then
      synchronized = True
      target.Invoke(handler, New Object() {sender, e})
     Else
      synchronized = True
      While Not success
       Try
        handler.DynamicInvoke(New Object() {sender, e})
        success = True
       Catch ex As Exception
        ' A failing listener is not called again for this notice, so the others still get it.
        Exit While
       End Try
      End While
     End If
    Catch ex As TargetInvocationException
     If Not synchronized Then
      handler.DynamicInvoke(New Object() {sender, e})
     End If
    End Try
   Next handler
  End If
 End Sub
End Class
