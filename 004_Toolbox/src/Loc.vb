''' <summary>
''' Texts of the library. str_Category and str_Default are image keys of frmEditCategoriesTree's
''' ImageList.
''' </summary>
Public Module Loc
    Public Const cEmpty As String = ""
    Public Const str_Category As String = "Category"
    Public Const str_Default As String = "Default"
    Public Const str_OpeningBracket As String = " ("
    Public Const str_ClosingBracket As String = ")"
    Public Const str_CategoryExists As String = "A category of that name exists already."
    Public Const str_EditCategoryName As String = "Edit category name"
    Public Const str_PleaseEnterNewCategoryName As String = "Please enter the new category name:"
    Public Const str_SelectAviewOrSetOfObjects As String = "Select a view or a set of objects."
End Module
