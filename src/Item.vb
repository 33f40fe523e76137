''' <summary>
''' Holds a name and value pair that only the constructor sets, exposes both through read-only
''' properties, and formats them together in ToString.
''' </summary>
Public Class Item
    Private sItemName As String
    Private sItemValue As String
    Public Sub New(ByVal strItemName As String, ByVal strItemValue As String)
        sItemName = strItemName
        sItemValue = strItemValue
    End Sub
    Public ReadOnly Property ItemName() As String
        Get
            Return sItemName
        End Get
    End Property
    Public ReadOnly Property ItemValue() As String
        Get
            Return sItemValue
        End Get
    End Property

    ''' <summary>
    ''' Joins name and value with " - ", so "Milk" and "2" give "Milk - 2".
    ''' </summary>
    Public Overrides Function ToString() As String
        ' A Nothing name or value joins as an empty string, so the " - " separator always appears.
        Return sItemName & " - " & sItemValue
    End Function
End Class
