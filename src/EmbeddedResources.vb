Public Module EmbeddedResources
    ''' <summary>
    ''' The bytes of an empty database. For the engine behind ADODB here an empty file is an empty database.
    ''' </summary>
    Public ReadOnly Property EmptyDatabase As Byte()
        Get
            Return New Byte() {}
        End Get
    End Property
End Module
