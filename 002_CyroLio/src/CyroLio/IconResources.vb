Namespace CyroLio
    ''' <summary>
    ''' Images of the palette control's move buttons: blank placeholders.
    ''' </summary>
    Friend Class IconResources
        Friend Shared ReadOnly Property ZoomInHS As Bitmap = New Bitmap(16, 16)
        Friend Shared ReadOnly Property ZoomOutHS As Bitmap = New Bitmap(16, 16)
    End Class
End Namespace
