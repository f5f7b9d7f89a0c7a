Namespace PaletteEditing
    ''' <summary>
    ''' Images of the palette sheet's buttons: blank placeholders.
    ''' </summary>
    Friend Class ButtonImages
        Friend Shared ReadOnly Property Import As Bitmap = New Bitmap(16, 16)
        Friend Shared ReadOnly Property SetHome As Bitmap = New Bitmap(16, 16)
        Friend Shared ReadOnly Property SignOut As Bitmap = New Bitmap(16, 16)
        Friend Shared ReadOnly Property TroubleShooter As Bitmap = New Bitmap(16, 16)
    End Class
End Namespace
