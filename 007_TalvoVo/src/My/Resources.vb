Namespace My.Resources

    ''' <summary>
    ''' The icons the activation dialog shows, embedded in TalvoVo.dll (Resources\*.ico).
    ''' </summary>
    Friend Module Resources

        ''' <summary>
        ''' Reads the resource TalvoVo.&lt;name&gt;.ico embedded in this assembly; the stream is
        ''' closed when the Using block ends.
        ''' </summary>
        Private Function LoadIcon(name As String) As Icon
            Using s = GetType(Resources).Assembly.GetManifestResourceStream("TalvoVo." & name & ".ico")
                Return New Icon(s)
            End Using
        End Function

        ''' <summary>
        ''' Each read calls LoadIcon again, so every caller gets its own new Icon instance.
        ''' </summary>
        Friend ReadOnly Property LogoEldevoNieuw() As Icon
            Get
                Return LoadIcon("LogoEldevoNieuw")
            End Get
        End Property

        ''' <summary>
        ''' Same pattern as LogoEldevoNieuw, reading the embedded resource TalvoVo.Yes.ico.
        ''' </summary>
        Friend ReadOnly Property Yes() As Icon
            Get
                Return LoadIcon("Yes")
            End Get
        End Property
    End Module
End Namespace
