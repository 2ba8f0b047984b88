''' <summary>
''' Holds a display text and an integer value, both settable after construction; ToString returns
''' only the text, so controls that list objects by ToString, such as a ComboBox, show the text
''' while ItemData stays available.
''' </summary>
Public Class MyListItem

  ' constructor
  Public Sub New(ByVal Text As String, ByVal ItemData As Integer)
    m_Text = Text
    m_ItemData = ItemData
  End Sub

  Private m_Text As String
  Public Property Text() As String
    Get
      Return m_Text
    End Get
    Set(ByVal value As String)
      m_Text = value
    End Set
  End Property

  Private m_ItemData As Integer
  Public Property ItemData() As Integer
    Get
      Return m_ItemData
    End Get
    Set(ByVal value As Integer)
      m_ItemData = value
    End Set
  End Property

  Public Overrides Function ToString() As String
    Return m_Text
  End Function

End Class
