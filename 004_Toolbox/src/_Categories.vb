''' <summary>
''' The JSON form of a Categories: each category's name, description and the keys of the objects
''' in it (an object's Key, as ApplyToObjectsCollection finds it again).
''' </summary>
Public Class _Categories
    Public Collection As New List(Of _CategoryItem)

    Public Class _CategoryItem
        Public mName As String
        Public mDesc As String
        Public mObjects As New List(Of String)
    End Class

    Public Sub New()
    End Sub

    Public Sub New(ByVal c As Categories)
        For Each key In c.Keys
            Dim item As New _CategoryItem With {.mName = c(key), .mDesc = c.Description(key)}
            For Each tag In c.Objects(key)
                Dim owner As Object = tag.Owner
                item.mObjects.Add(If(TypeOf owner Is String, CStr(owner), CStr(owner.Key)))
            Next
            Collection.Add(item)
        Next
    End Sub
End Class
