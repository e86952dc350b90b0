''' <summary>
''' The program hides some of its own strings behind aev. They are not decoded here:
''' aev hands its argument back as it is.
''' </summary>
Public Module ClientText
    Public Function aev(ByVal text As String) As String
        Return text
    End Function
End Module
