Namespace My.Resources

    ''' <summary>
    ''' The Publish Tool's resource strings.
    ''' </summary>
    Friend Module Resources

        ''' <summary>Caption of the tool's message boxes.</summary>
        Friend ReadOnly Property AppName() As String
            Get
                Return "Publish Tool"
            End Get
        End Property
    End Module
End Namespace
