Namespace Global.App.Resources
    ''' <summary>
    ''' Texts of Categories.
    ''' </summary>
    Friend NotInheritable Class StringTable
        ''' <summary>
        ''' Each function returns a fixed literal and reads no state, so every call yields the same
        ''' text.
        ''' </summary>
        Friend Shared Function GetString00() As String
            Return ""
        End Function
        Friend Shared Function GetString03() As String
            ' Ends in a colon and a space, so text appended after it reads as a separate detail.
            Return "Error applying the categories: "
        End Function
        Friend Shared Function GetString06() As String
            Return "The object has no property of type CategoriesTag."
        End Function
        Friend Shared Function GetString07() As String
            ' Keeps a trailing space, so a name joined after it stays apart.
            Return "Category "
        End Function
        Friend Shared Function GetString08() As String
            Return "A category of that name exists already."
        End Function
        Friend Shared Function GetString09() As String
            Return "A category name cannot be empty."
        End Function
        ''' <summary>
        ''' Returns the same text as GetString08; editing one leaves the other unchanged.
        ''' </summary>
        Friend Shared Function GetString10() As String
            Return "A category of that name exists already."
        End Function
        Friend Shared Function GetString11() As String
            Return "No category has that key."
        End Function
        Friend Shared Function GetString12() As String
            Return "Edit "
        End Function
        ''' <summary>
        ''' A semicolon followed by a space, as between joined items.
        ''' </summary>
        Friend Shared Function GetString13() As String
            Return "; "
        End Function
    End Class
End Namespace
