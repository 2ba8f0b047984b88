' Stand-in for the SKGL licence-key library, which no registry serves here.
' The licence check stays in force: Validate refuses every key and Generate makes no key.

Namespace SKGL

    ''' <summary>Checks a product key against secretPhase. This stand-in accepts no key.</summary>
    Public Class Validate
        Public Property secretPhase As String = ""
        Public Property Key As String = ""

        Public ReadOnly Property IsValid As Boolean
            Get
                Return False
            End Get
        End Property
    End Class

    ''' <summary>Makes product keys. This stand-in makes none: doKey returns an empty text.</summary>
    Public Class Generate
        Public Property secretPhase As String = ""

        Public Function doKey(timeLeft As Integer) As String
            Return ""
        End Function
    End Class

End Namespace
