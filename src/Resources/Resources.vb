Namespace My.Resources

    ''' <summary>
    ''' The library's embedded resources.
    ''' </summary>
    Friend Module Resources

        ''' <summary>
        ''' The bytes of the embedded Wingdings font file (Wine's wingding.ttf, LGPL-2.1+).
        ''' </summary>
        Friend ReadOnly Property wingding() As Byte()
            Get
                Using stream As IO.Stream = GetType(Resources).Assembly.GetManifestResourceStream("BetterCheckBoxLib.wingding.ttf")
                    Dim data(CInt(stream.Length) - 1) As Byte
                    stream.Read(data, 0, data.Length)
                    Return data
                End Using
            End Get
        End Property

    End Module

End Namespace
