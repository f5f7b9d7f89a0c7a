Namespace ElvatiaToolPalette

    ''' <summary>
    ''' Blank placeholder images for icons that are missing or cannot be read.
    ''' </summary>
    Friend Class Placeholders

        ''' <summary>
        ''' Stands for an icon whose file cannot be loaded.
        ''' </summary>
        Public Shared Function UnknownIcon() As Image
            Return New Bitmap(32, 32)
        End Function

        ''' <summary>
        ''' Stands for an icon that fails to come out of CommandButtonIcons.
        ''' </summary>
        Public Shared Function BlankIcon() As Image
            Return New Bitmap(32, 32)
        End Function

    End Class

End Namespace
