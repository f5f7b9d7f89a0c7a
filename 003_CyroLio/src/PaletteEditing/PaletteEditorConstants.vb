Namespace PaletteEditing
    ''' <summary>
    ''' Texts of PaletteEditorForm; each is an entry of the string table in PaletteEditing.
    ''' </summary>
    Friend Module PaletteEditorConstants
        Friend ReadOnly Property EmptyString As String = StringTable.GetString26()
        Friend ReadOnly Property Str0 As String = StringTable.GetString29()
        Friend ReadOnly Property STR2 As String = StringTable.GetString73()
        Friend ReadOnly Property STR3 As String = StringTable.GetString28()
        Friend ReadOnly Property constCols As String = StringTable.GetString69()
        Friend ReadOnly Property wstrName As String = StringTable.GetString70()
        Friend ReadOnly Property SQL_COLON As String = StringTable.GetString72()
    End Module
End Namespace
