Namespace Global.App.Strings

    ''' <summary>
    ''' The core part's string table, entries 237 to 409 (26 to 236 are in StringTable.vb). No
    ''' hidden table exists for this part: each value is worked out from its callers.
    ''' </summary>
    Partial Friend Class StringTable

        ' ---- CommandRef.CmdDefPropNames: column header texts
        Friend Shared Function DecodedString237() As String
            Return "Icon"
        End Function
        Friend Shared Function DecodedString238() As String
            Return "Name"
        End Function
        Friend Shared Function DecodedString239() As String
            Return "Description"
        End Function
        Friend Shared Function DecodedString240() As String
            Return "Tooltip"
        End Function
        Friend Shared Function DecodedString241() As String
            Return "Category"
        End Function
        Friend Shared Function DecodedString242() As String
            Return "Jump To Palette"
        End Function
        Friend Shared Function DecodedString243() As String
            Return "Macro"
        End Function
        Friend Shared Function DecodedString244() As String
            Return "Properties"
        End Function
        Friend Shared Function DecodedString245() As String
            Return "Template Drawings"
        End Function
        Friend Shared Function DecodedString246() As String
            Return "Layers On"
        End Function
        Friend Shared Function DecodedString247() As String
            Return "Layers Off"
        End Function
        Friend Shared Function DecodedString248() As String
            Return "Layers Freeze"
        End Function
        Friend Shared Function DecodedString249() As String
            Return "Layers Thaw"
        End Function
        Friend Shared Function DecodedString250() As String
            Return "Insert Block"
        End Function
        Friend Shared Function DecodedString251() As String
            Return "Insert Hatch"
        End Function
        Friend Shared Function DecodedString252() As String
            Return "Set Variables"
        End Function
        Friend Shared Function DecodedString253() As String
            Return "Open File"
        End Function

        ' ---- Main1: settings file
        Friend Shared Function DecodedString254() As String
            Return "Data" ' folder beside the program folder
        End Function
        Friend Shared Function DecodedString255() As String
            Return "Settings.json"
        End Function
        Friend Shared Function DecodedString256() As String
            Return "DataFileName" ' key in Texts
        End Function
        Friend Shared Function DecodedString257() As String
            Return "Palettes.json" ' default data file
        End Function

        ' ---- PaletteDef
        Friend Shared Function DecodedString258() As String
            Return "A palette with this key already exists."
        End Function
        Friend Shared Function DecodedString259() As String
            Return "Invalid palette name: "
        End Function
        Friend Shared Function DecodedString260() As String
            Return "Item index out of range."
        End Function
        Friend Shared Function DecodedString261() As String
            Return vbCrLf ' line separator label; also joins a description and its note
        End Function
        Friend Shared Function DecodedString262() As String
            Return " - Reference" ' name suffix of a new palette reference
        End Function

        ' ---- cmdInsertBlock.IsUnspecifiedValue: property names
        Friend Shared Function DecodedString263() As String
            Return "Scale"
        End Function
        Friend Shared Function DecodedString264() As String
            Return "Rotation"
        End Function
        Friend Shared Function DecodedString265() As String
            Return "Explode"
        End Function
        Friend Shared Function DecodedString266() As String
            Return "DimScale"
        End Function

        ' ---- Arg_Parser: .arg profile, the XML part with the tool palette groups (lower case)
        Friend Shared Function DecodedString274() As String
            Return "*<?xml*" ' Like pattern of the line after which the XML begins
        End Function
        Friend Shared Function DecodedString275() As String
            Return "toolpalettes"
        End Function
        Friend Shared Function DecodedString276() As String
            Return "toolpalettegroup"
        End Function
        Friend Shared Function DecodedString277() As String
            Return "toolpalettegroups"
        End Function

        ' ---- Atc_Parser: .atc tool catalogs (element names in lower case)
        Friend Shared Function DecodedString278() As String
            Return "Reading tool catalog: "
        End Function
        Friend Shared Function DecodedString279() As String
            Return "Tool catalog not read: "
        End Function
        Friend Shared Function DecodedString280() As String
            Return "toolpalette"
        End Function
        Friend Shared Function DecodedString281() As String
            Return "itemid"
        End Function
        Friend Shared Function DecodedString282() As String
            Return "itemname"
        End Function
        Friend Shared Function DecodedString283() As String
            Return "description"
        End Function
        Friend Shared Function DecodedString284() As String
            Return "tools"
        End Function
        Friend Shared Function DecodedString285() As String
            Return "idValue" ' attribute of ItemID
        End Function
        Friend Shared Function DecodedString286() As String
            Return "tool"
        End Function
        Friend Shared Function DecodedString287() As String
            Return "Tool not read: "
        End Function
        Friend Shared Function DecodedString288() As String
            Return "src" ' attribute: file of an image or of a text resource
        End Function
        Friend Shared Function DecodedString289() As String
            Return "resource" ' attribute: resource index in that file
        End Function
        Friend Shared Function DecodedString290() As String
            Return "Text resource not read from "
        End Function
        Friend Shared Function DecodedString291() As String
            Return ": "
        End Function
        Friend Shared Function DecodedString292() As String
            Return "1" ' command tool type; also the true value of flags and the default pattern type
        End Function
        Friend Shared Function DecodedString293() As String
            Return "images"
        End Function
        Friend Shared Function DecodedString294() As String
            Return "tooltype"
        End Function
        Friend Shared Function DecodedString295() As String
            Return "macro"
        End Function
        Friend Shared Function DecodedString296() As String
            Return "data"
        End Function
        Friend Shared Function DecodedString297() As String
            Return "2" ' second command tool type
        End Function
        Friend Shared Function DecodedString298() As String
            Return "Tool data not read: "
        End Function
        Friend Shared Function DecodedString299() As String
            Return "A tool without an ID was skipped."
        End Function
        Friend Shared Function DecodedString300() As String
            Return "A tool without a name was found."
        End Function
        Friend Shared Function DecodedString301() As String
            Return "C" ' item marker of a command key
        End Function
        Friend Shared Function DecodedString302() As String
            Return "3" ' separator tool type
        End Function
        Friend Shared Function DecodedString303() As String
            Return "L" & vbCrLf ' separator item: label marker (211) and line label (261)
        End Function
        Friend Shared Function DecodedString304() As String
            Return "4" ' text tool type
        End Function
        Friend Shared Function DecodedString305() As String
            Return ".png"
        End Function
        Friend Shared Function DecodedString306() As String
            Return "Image not saved: "
        End Function
        Friend Shared Function DecodedString307() As String
            Return ".\" ' marker: relative to the data folder
        End Function
        Friend Shared Function DecodedString308() As String
            Return ":" ' second character of a drive path
        End Function
        Friend Shared Function DecodedString309() As String
            Return "Icon file not found: "
        End Function
        Friend Shared Function DecodedString310() As String
            Return "generalproperties"
        End Function
        Friend Shared Function DecodedString311() As String
            Return "light"
        End Function
        Friend Shared Function DecodedString312() As String
            Return "command"
        End Function
        Friend Shared Function DecodedString313() As String
            Return "textposition"
        End Function
        Friend Shared Function DecodedString314() As String
            Return "textformat"
        End Function
        Friend Shared Function DecodedString315() As String
            Return "precision"
        End Function
        Friend Shared Function DecodedString316() As String
            Return "leaderlineweight"
        End Function
        Friend Shared Function DecodedString317() As String
            Return "suffix"
        End Function
        Friend Shared Function DecodedString318() As String
            Return "textheight"
        End Function
        Friend Shared Function DecodedString319() As String
            Return "unitformat"
        End Function
        Friend Shared Function DecodedString320() As String
            Return "tolerance"
        End Function
        Friend Shared Function DecodedString321() As String
            Return "arrowsize"
        End Function
        Friend Shared Function DecodedString322() As String
            Return "landinggap"
        End Function
        Friend Shared Function DecodedString323() As String
            Return "basevalue"
        End Function
        Friend Shared Function DecodedString324() As String
            Return "value"
        End Function
        Friend Shared Function DecodedString325() As String
            Return "val" ' attribute of a value element
        End Function
        Friend Shared Function DecodedString326() As String
            Return "definition"
        End Function
        Friend Shared Function DecodedString327() As String
            Return "<![CDATA["
        End Function
        Friend Shared Function DecodedString328() As String
            Return "]]>"
        End Function
        Friend Shared Function DecodedString329() As String
            Return "image"
        End Function
        Friend Shared Function DecodedString330() As String
            Return "*.dll" ' Like pattern of an image held in a resource file
        End Function
        Friend Shared Function DecodedString331() As String
            Return "Image not converted: "
        End Function
        Friend Shared Function DecodedString332() As String
            Return " - "
        End Function
        Friend Shared Function DecodedString333() As String
            Return "linetype"
        End Function
        Friend Shared Function DecodedString334() As String
            Return "linetypescale"
        End Function
        Friend Shared Function DecodedString335() As String
            Return "lineweight"
        End Function
        Friend Shared Function DecodedString336() As String
            Return "textstyle"
        End Function
        Friend Shared Function DecodedString337() As String
            Return "dimstyle"
        End Function
        Friend Shared Function DecodedString338() As String
            Return "tablestyle"
        End Function
        Friend Shared Function DecodedString339() As String
            Return "attributes"
        End Function
        Friend Shared Function DecodedString340() As String
            Return "units"
        End Function
        Friend Shared Function DecodedString341() As String
            Return "promptrotation"
        End Function
        Friend Shared Function DecodedString342() As String
            Return "blockname"
        End Function
        Friend Shared Function DecodedString343() As String
            Return "sourcefile"
        End Function
        Friend Shared Function DecodedString344() As String
            Return "promptscale"
        End Function
        Friend Shared Function DecodedString345() As String
            Return "uniformscale"
        End Function
        Friend Shared Function DecodedString346() As String
            Return "auxscale"
        End Function
        Friend Shared Function DecodedString347() As String
            Return "rotation"
        End Function
        Friend Shared Function DecodedString348() As String
            Return "insertunits"
        End Function
        Friend Shared Function DecodedString349() As String
            Return "usecurrent"
        End Function
        Friend Shared Function DecodedString350() As String
            Return "true"
        End Function
        Friend Shared Function DecodedString351() As String
            Return "on"
        End Function
        Friend Shared Function DecodedString352() As String
            Return "accmcolor"
        End Function
        Friend Shared Function DecodedString353() As String
            Return "rgb"
        End Function
        Friend Shared Function DecodedString354() As String
            Return "objecttype"
        End Function
        Friend Shared Function DecodedString355() As String
            Return "patterntype"
        End Function
        Friend Shared Function DecodedString356() As String
            Return "patternname"
        End Function
        Friend Shared Function DecodedString357() As String
            Return "angle"
        End Function
        Friend Shared Function DecodedString358() As String
            Return "spacing"
        End Function
        Friend Shared Function DecodedString359() As String
            Return "isopenwidth"
        End Function
        Friend Shared Function DecodedString360() As String
            Return "offset"
        End Function
        Friend Shared Function DecodedString361() As String
            Return "blockextent"
        End Function
        Friend Shared Function DecodedString362() As String
            Return "gradientangle"
        End Function
        Friend Shared Function DecodedString363() As String
            Return "gradientcentered"
        End Function
        Friend Shared Function DecodedString364() As String
            Return "gradientname"
        End Function
        Friend Shared Function DecodedString365() As String
            Return "Saving commands"
        End Function
        Friend Shared Function DecodedString366() As String
            Return "Saving palettes"
        End Function
        Friend Shared Function DecodedString367() As String
            Return "Palette not saved: "
        End Function
        Friend Shared Function DecodedString368() As String
            Return "Command override not saved: "
        End Function
        Friend Shared Function DecodedString369() As String
            Return "The palette record does not match the palette kind."
        End Function
        Friend Shared Function DecodedString370() As String
            Return "The original command of an override is missing."
        End Function
        Friend Shared Function DecodedString371() As String
            Return "Command override not loaded on palette "
        End Function

        ' ---- _CommandDef
        Friend Shared Function DecodedString372() As String
            Return "^C^C_hatch"
        End Function
        Friend Shared Function DecodedString373() As String
            Return "^C^C_mleader"
        End Function
        Friend Shared Function DecodedString374() As String
            Return "Tool settings not applied: "
        End Function
        Friend Shared Function DecodedString375() As String
            Return "The override does not belong to this command."
        End Function
        Friend Shared Function DecodedString376() As String
            Return "Test Palette: automatically created"
        End Function
        Friend Shared Function DecodedString377() As String
            Return "Commands collected for testing"
        End Function
        Friend Shared Function DecodedString378() As String
            Return "Unknown table data"
        End Function
        Friend Shared Function DecodedString379() As String
            Return "Unknown light data"
        End Function
        Friend Shared Function DecodedString380() As String
            Return "Unknown tool data"
        End Function
        Friend Shared Function DecodedString381() As String
            Return "Hatches to check"
        End Function
        Friend Shared Function DecodedString382() As String
            Return "One command per macro"
        End Function
        Friend Shared Function DecodedString383() As String
            Return "On palette: "
        End Function
        Friend Shared Function DecodedString384() As String
            Return "^C^C_HATCH" ' the standard macro, upper case
        End Function

        ' ---- PaletteRef
        Friend Shared Function DecodedString385() As String
            Return "Items cannot be removed from a palette reference."
        End Function
        Friend Shared Function DecodedString386() As String
            Return "Items cannot be moved in a palette reference."
        End Function
        Friend Shared Function DecodedString387() As String
            Return "Items cannot be added to a palette reference."
        End Function
        Friend Shared Function DecodedString388() As String
            Return "Settings can only be copied from the same palette definition."
        End Function

        ' ---- Arg_Parser: group content
        Friend Shared Function DecodedString389() As String
            Return "name"
        End Function
        Friend Shared Function DecodedString390() As String
            Return "children"
        End Function
        Friend Shared Function DecodedString391() As String
            Return "palette"
        End Function
        Friend Shared Function DecodedString393() As String
            Return "ID" ' attribute of a palette in a group
        End Function

        ' ---- _CommandDef.SumOfCommandDefs: summary log
        Friend Shared Function DecodedString394() As String
            Return " ...)" ' closes a shortened lisp expression
        End Function
        Friend Shared Function DecodedString395() As String
            Return "Unknown icons: "
        End Function
        Friend Shared Function DecodedString396() As String
            Return "Block inserts: "
        End Function
        Friend Shared Function DecodedString397() As String
            Return "Other macros: "
        End Function
        Friend Shared Function DecodedString398() As String
            Return "Hatches: "
        End Function
        Friend Shared Function DecodedString399() As String
            Return "  Hatch type "
        End Function
        Friend Shared Function DecodedString400() As String
            Return ": "
        End Function
        Friend Shared Function DecodedString401() As String
            Return "  Hatch source "
        End Function
        Friend Shared Function DecodedString402() As String
            Return "  Gradient "
        End Function
        Friend Shared Function DecodedString403() As String
            Return "Standard macros: "
        End Function
        Friend Shared Function DecodedString404() As String
            Return "Unknown table data: "
        End Function
        Friend Shared Function DecodedString405() As String
            Return "Unknown light data: "
        End Function
        Friend Shared Function DecodedString406() As String
            Return "Unknown tool data: "
        End Function
        Friend Shared Function DecodedString407() As String
            Return "  "
        End Function
        Friend Shared Function DecodedString408() As String
            Return "000" ' count format
        End Function
        Friend Shared Function DecodedString409() As String
            Return " x "
        End Function

    End Class

End Namespace
