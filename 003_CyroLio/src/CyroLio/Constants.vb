Namespace CyroLio
    ''' <summary>
    ''' Texts of frmSetupVariables; each is an entry of the string table in PaletteEditing. A
    ''' module, because frmSetupVariables also reads EQUAL without the module's name.
    ''' </summary>
    Friend Module GROUPS
        Friend ReadOnly Property ADD_TO_LIST As String = PaletteEditing.StringTable.GetString230()
        Friend ReadOnly Property EQUAL As String = PaletteEditing.StringTable.GetString231()
        Friend ReadOnly Property SET_VAR_DELIMS As String = PaletteEditing.StringTable.GetString73()
        Friend ReadOnly Property EMPTY_STRING As String = PaletteEditing.StringTable.GetString26()
    End Module

    ''' <summary>
    ''' Texts of frmSetupProps; each is an entry of the string table in PaletteEditing.
    ''' </summary>
    Friend Class Constants
        Friend Shared ReadOnly Property cItemNotSet As String = PaletteEditing.StringTable.GetString245()
        Friend Shared ReadOnly Property cItemNone As String = PaletteEditing.StringTable.GetString26()
    End Class

    ''' <summary>
    ''' Texts of frmSetupBlock; each is an entry of the string table in PaletteEditing.
    ''' </summary>
    Friend Class FENROTORObjectNames
        Friend Shared ReadOnly Property Block_Current_Drawing_1 As String = PaletteEditing.StringTable.GetString26()
        Friend Shared ReadOnly Property Block_Drawing_File_Select_Drawing_Browse_Dialog_Title As String = PaletteEditing.StringTable.GetString218()
        Friend Shared ReadOnly Property Drawing_File_Select_Drawing_Browse_Dialog_File_Filter As String = PaletteEditing.StringTable.GetString219()
        Friend Shared ReadOnly Property Error_In_Text As String = PaletteEditing.StringTable.GetString220()
        Friend Shared ReadOnly Property Top_End_Cap_Plate_Multiplier_Default_Value As String = PaletteEditing.StringTable.GetString221()
    End Class
End Namespace
