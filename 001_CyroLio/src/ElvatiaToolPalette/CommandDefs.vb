Imports Toolbox

Namespace ElvatiaToolPalette

    ''' <summary>
    ''' All the CommandDefs of one PaletteDefs, keyed by CommandDef.Key. A CommandDef adds itself
    ''' here when it is created; erasing it removes it again.
    ''' </summary>
    Public Class CommandDefs
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, CommandDef)

        Private mparent As PaletteDefs
        Private mstarter As CommandDef

        Sub New(ByVal parent As PaletteDefs)
            mparent = parent
        End Sub

        ''' <summary>
        ''' The PaletteDefs that holds the categories and palette groups of these commands.
        ''' </summary>
        Public ReadOnly Property Parent As PaletteDefs
            Get
                Return mparent
            End Get
        End Property

        ''' <summary>
        ''' The commands of PaletteDefs.Main.
        ''' </summary>
        Public Shared ReadOnly Property Main As CommandDefs
            Get
                Return PaletteDefs.Main.Commands
            End Get
        End Property

        ''' <summary>
        ''' Blank command that new rows of the command sheet start from. It is not in the collection,
        ''' so a row made from it is added as a new CommandDef.
        ''' </summary>
        Public ReadOnly Property Starter As CommandDef
            Get
                If mstarter Is Nothing Then
                    mstarter = New CommandDef(True, Me)
                    mstarter.Category = New CategoriesTag(Parent.CommandCategories, True, Nothing)
                    mstarter.JumpToPaletteGroup = New CategoriesTag(Parent.PaletteGroups, False, Nothing)
                End If
                Return mstarter
            End Get
        End Property

        ''' <summary>
        ''' Returns a copy, so the caller can change the collection while iterating the result.
        ''' </summary>
        Public Function All() As List(Of CommandDef)
            Return New List(Of CommandDef)(Me)
        End Function

        Protected Overrides Function GetKeyForItem(ByVal item As CommandDef) As String
            Return item.Key
        End Function

    End Class

End Namespace
