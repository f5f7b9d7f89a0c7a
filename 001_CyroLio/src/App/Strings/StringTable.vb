Namespace Global.App.Strings

    ''' <summary>
    ''' The core part's string table, entries 26 to 409. No hidden table exists for this part:
    ''' each value is worked out from its callers.
    ''' </summary>
    Friend Class StringTable

        ' ---- Shared short texts and macro syntax (CommandDef)
        Friend Shared Function DecodedString26() As String
            Return ""
        End Function
        Friend Shared Function DecodedString27() As String
            ' Pairs with DecodedString28. Put together as name, DecodedString29, group and
            ' DecodedString28, the parts "Doors", " (", "Main" and ")" give "Doors (Main)".
            ' DecodedString29 is DecodedString36 followed by this same character.
            Return "(" ' opens a lisp expression and the group part of a jump code
        End Function
        ''' <summary>
        ''' Closes what DecodedString27 or DecodedString29 opens. DecodedString394 also ends with
        ''' this character, so a shortened text ending in DecodedString394 still ends in ")" and
        ''' still matches the Like pattern of DecodedString167.
        ''' </summary>
        Friend Shared Function DecodedString28() As String
            Return ")"
        End Function
        ''' <summary>
        ''' Two characters, a space and then "(". In "Doors (Main)", IndexOf of this text is 5, so
        ''' the name is Substring(0, 5). The group runs from index 7 up to the last ")" at index 11,
        ''' which gives "Main".
        ''' </summary>
        Friend Shared Function DecodedString29() As String
            Return " (" ' between palette name and group in a jump code
        End Function
        ''' <summary>
        ''' A fixed message with no {0} placeholder, so String.Format leaves it unchanged.
        ''' DecodedString258 has the same wording for palettes; the two differ only in the noun.
        ''' </summary>
        Friend Shared Function DecodedString30() As String
            Return "A command with this key already exists."
        End Function
        ''' <summary>
        ''' One character. DecodedString43 and DecodedString44 begin with it. DecodedString372 and
        ''' DecodedString373 carry it right after the four cancel characters, as in "^C^C" &amp; "_"
        ''' &amp; "hatch".
        ''' </summary>
        Friend Shared Function DecodedString31() As String
            Return "_" ' language-neutral command prefix
        End Function
        ''' <summary>
        ''' This text is also the first half of DecodedString37. IndexOf("^c") on "^c^c_line"
        ''' returns 0, the start of the pair, so a search for this text also finds each pair of
        ''' cancels.
        ''' </summary>
        Friend Shared Function DecodedString32() As String
            Return "^c" ' a command right after a cancel, in a lower-cased macro
        End Function
        ''' <summary>
        ''' Inside a VB string literal the apostrophe is plain text and does not start a comment, so
        ''' the value is one character long.
        ''' </summary>
        Friend Shared Function DecodedString33() As String
            Return "'" ' transparent command prefix
        End Function
        Friend Shared Function DecodedString34() As String
            Return "." ' built-in command prefix
        End Function
        ''' <summary>
        ''' Split on this character keeps empty pieces: "_line;;".Split(";"c) gives "_line", "" and
        ''' "", so two Enters in a row stay as two pieces. DecodedString45 is this character twice.
        ''' </summary>
        Friend Shared Function DecodedString35() As String
            Return ";" ' macro Enter
        End Function
        Friend Shared Function DecodedString36() As String
            Return " "
        End Function
        ''' <summary>
        ''' Equal to LCase of DecodedString46, DecodedString174 and DecodedString176. An ordinal
        ''' comparison sees them as different, while Option Compare Text or
        ''' StringComparison.OrdinalIgnoreCase sees them as equal.
        ''' </summary>
        Friend Shared Function DecodedString37() As String
            Return "^c^c" ' cancel, lower case
        End Function
        ''' <summary>
        ''' In Like under Option Compare Binary, [a-z] matches one character with a code from a to
        ''' z, and * matches any rest. So "-insert" matches, but "-Insert", "-" alone and "-3dpoly"
        ''' do not. Under Option Compare Text the range ignores case, so "-Insert" matches too.
        ''' DecodedString40, DecodedString140 to DecodedString144 and DecodedString150 to
        ''' DecodedString153 all match.
        ''' </summary>
        Friend Shared Function DecodedString38() As String
            Return "-[a-z]*" ' Like pattern: command-line version of a command
        End Function
        ' ---- Commands that start a new command in a macro (lower case)
        Friend Shared Function DecodedString39() As String
            Return "tpnavigate" ' palette navigation command
        End Function
        ''' <summary>
        ''' Contains DecodedString52 after one hyphen, so Contains("insert") and EndsWith("insert")
        ''' are both True here; only an exact comparison keeps the two apart.
        ''' </summary>
        Friend Shared Function DecodedString40() As String
            Return "-insert"
        End Function
        ''' <summary>
        ''' Differs from DecodedString263 "Scale" only in the case of its first letter.
        ''' DecodedString92 and DecodedString265 form the same kind of pair, and so do
        ''' DecodedString347 and DecodedString264.
        ''' </summary>
        Friend Shared Function DecodedString41() As String
            Return "scale" ' command, option and .atc element
        End Function
        ''' <summary>
        ''' Not a prefix of DecodedString347 "rotation": the sixth character is e here and i there,
        ''' so "rotation".StartsWith(this) is False.
        ''' </summary>
        Friend Shared Function DecodedString42() As String
            Return "rotate"
        End Function
        ''' <summary>
        ''' Twelve characters: DecodedString31, then UCase of DecodedString39, then DecodedString35.
        ''' Followed by DecodedString44, the two read "_TPNAVIGATE;_G;".
        ''' </summary>
        Friend Shared Function DecodedString43() As String
            Return "_TPNAVIGATE;" ' navigation marker, upper case
        End Function
        ''' <summary>
        ''' Three characters: DecodedString31, the letter G and DecodedString35.
        ''' </summary>
        Friend Shared Function DecodedString44() As String
            Return "_G;" ' palette group option
        End Function
        ''' <summary>
        ''' Two Enters, that is DecodedString35 twice. "_line;;".EndsWith(this) is True, and in
        ''' "a;;;b" IndexOf(this) returns 1, the first of the three.
        ''' </summary>
        Friend Shared Function DecodedString45() As String
            Return ";;"
        End Function
        ''' <summary>
        ''' Same text as DecodedString174 and DecodedString176, and the upper-case form of
        ''' DecodedString37. It is four characters long, so "^C^C_line".Substring(4) leaves "_line".
        ''' </summary>
        Friend Shared Function DecodedString46() As String
            Return "^C^C" ' cancel, upper case
        End Function
        ''' <summary>
        ''' Ends in a colon and a space, as DecodedString48 does, so an appended name follows
        ''' directly: DecodedString48 &amp; "Doors" reads "Palette not found: Doors".
        ''' </summary>
        Friend Shared Function DecodedString47() As String
            Return "Palette group not found: "
        End Function
        Friend Shared Function DecodedString48() As String
            Return "Palette not found: "
        End Function
        Friend Shared Function DecodedString49() As String
            Return "Jump set; the macro keeps its other commands: "
        End Function
        Friend Shared Function DecodedString50() As String
            Return "Navigation macro not converted: "
        End Function
        ''' <summary>
        ''' Also occurs inside DecodedString74 "bhatch" and DecodedString141 "-hatch", and starts
        ''' DecodedString128 "hatchedit". Contains or StartsWith with this text is True for all
        ''' three; only equality singles it out. DecodedString372 is DecodedString46 &amp;
        ''' DecodedString31 &amp; this.
        ''' </summary>
        Friend Shared Function DecodedString51() As String
            Return "hatch" ' command and .atc element
        End Function
        Friend Shared Function DecodedString52() As String
            Return "insert"
        End Function
        ''' <summary>
        ''' A prefix of DecodedString118 "mleaderstyle" and DecodedString137 "mleaderedit", so
        ''' StartsWith(this) is True for both. DecodedString373 is DecodedString46 &amp;
        ''' DecodedString31 &amp; this.
        ''' </summary>
        Friend Shared Function DecodedString53() As String
            Return "mleader" ' command and .atc element
        End Function
        ''' <summary>
        ''' Occurs inside many other entries: "pline", "xline", "-linetype", "linetype",
        ''' "linetypescale", "lineweight" and "leaderlineweight". A Contains test matches all of
        ''' them; only an exact comparison finds this one.
        ''' </summary>
        Friend Shared Function DecodedString54() As String
            Return "line"
        End Function
        Friend Shared Function DecodedString55() As String
            Return "pline"
        End Function
        ''' <summary>
        ''' Occurs inside DecodedString140 "-layer". The lay-commands DecodedString98 to
        ''' DecodedString105 share only the first three letters with it, so StartsWith(this) is
        ''' False for them.
        ''' </summary>
        Friend Shared Function DecodedString56() As String
            Return "layer" ' command and .atc element
        End Function
        Friend Shared Function DecodedString57() As String
            Return "circle"
        End Function
        Friend Shared Function DecodedString58() As String
            Return "arc"
        End Function
        Friend Shared Function DecodedString59() As String
            Return "rectang"
        End Function
        Friend Shared Function DecodedString60() As String
            Return "polygon"
        End Function
        Friend Shared Function DecodedString61() As String
            Return "ellipse"
        End Function
        Friend Shared Function DecodedString62() As String
            Return "spline"
        End Function
        Friend Shared Function DecodedString63() As String
            Return "table" ' command and .atc element
        End Function
        Friend Shared Function DecodedString64() As String
            Return "dtext"
        End Function
        Friend Shared Function DecodedString65() As String
            Return "mtext"
        End Function
        ''' <summary>
        ''' This entry, DecodedString67 to DecodedString70 and DecodedString131 to DecodedString135
        ''' all start with "dim". DecodedString131 "dimedit" is not a prefix of DecodedString132
        ''' "dimtedit", because the fourth character differs.
        ''' </summary>
        Friend Shared Function DecodedString66() As String
            Return "dimlinear"
        End Function
        Friend Shared Function DecodedString67() As String
            Return "dimaligned"
        End Function
        Friend Shared Function DecodedString68() As String
            Return "dimangular"
        End Function
        Friend Shared Function DecodedString69() As String
            Return "dimradius"
        End Function
        Friend Shared Function DecodedString70() As String
            Return "dimdiameter"
        End Function
        Friend Shared Function DecodedString71() As String
            Return "qleader"
        End Function
        ''' <summary>
        ''' A prefix of DecodedString142 "-block"? No: the hyphen comes first, so "-block" only
        ''' contains it. It is also the last five characters of DecodedString73 "wblock" and the
        ''' first five of DecodedString342 "blockname" and DecodedString361 "blockextent".
        ''' </summary>
        Friend Shared Function DecodedString72() As String
            Return "block" ' command and .atc element
        End Function
        Friend Shared Function DecodedString73() As String
            Return "wblock"
        End Function
        Friend Shared Function DecodedString74() As String
            Return "bhatch"
        End Function
        Friend Shared Function DecodedString75() As String
            Return "boundary"
        End Function
        Friend Shared Function DecodedString76() As String
            Return "region"
        End Function
        Friend Shared Function DecodedString77() As String
            Return "move"
        End Function
        Friend Shared Function DecodedString78() As String
            Return "copy"
        End Function
        Friend Shared Function DecodedString79() As String
            Return "mirror"
        End Function
        Friend Shared Function DecodedString80() As String
            Return "color" ' command and .atc element
        End Function
        Friend Shared Function DecodedString81() As String
            Return "trim"
        End Function
        Friend Shared Function DecodedString82() As String
            Return "extend"
        End Function
        Friend Shared Function DecodedString83() As String
            Return "stretch"
        End Function
        Friend Shared Function DecodedString84() As String
            Return "fillet"
        End Function
        Friend Shared Function DecodedString85() As String
            Return "chamfer"
        End Function
        Friend Shared Function DecodedString86() As String
            Return "break"
        End Function
        Friend Shared Function DecodedString87() As String
            Return "join"
        End Function
        Friend Shared Function DecodedString88() As String
            Return "erase"
        End Function
        Friend Shared Function DecodedString89() As String
            Return "xline"
        End Function
        Friend Shared Function DecodedString90() As String
            Return "ray"
        End Function
        Friend Shared Function DecodedString91() As String
            Return "donut"
        End Function
        Friend Shared Function DecodedString92() As String
            Return "explode" ' command and .atc element
        End Function
        Friend Shared Function DecodedString93() As String
            Return "revcloud"
        End Function
        Friend Shared Function DecodedString94() As String
            Return "wipeout"
        End Function
        Friend Shared Function DecodedString95() As String
            Return "attdef"
        End Function
        Friend Shared Function DecodedString96() As String
            Return "attedit"
        End Function
        Friend Shared Function DecodedString97() As String
            Return "matchprop"
        End Function
        Friend Shared Function DecodedString98() As String
            Return "laymcur"
        End Function
        Friend Shared Function DecodedString99() As String
            Return "layiso"
        End Function
        Friend Shared Function DecodedString100() As String
            Return "layoff"
        End Function
        Friend Shared Function DecodedString101() As String
            Return "layon"
        End Function
        Friend Shared Function DecodedString102() As String
            Return "layfrz"
        End Function
        Friend Shared Function DecodedString103() As String
            Return "laythw"
        End Function
        Friend Shared Function DecodedString104() As String
            Return "laylck"
        End Function
        Friend Shared Function DecodedString105() As String
            Return "layulk"
        End Function
        Friend Shared Function DecodedString106() As String
            Return "xref"
        End Function
        Friend Shared Function DecodedString107() As String
            Return "xattach"
        End Function
        Friend Shared Function DecodedString108() As String
            Return "imageattach"
        End Function
        Friend Shared Function DecodedString109() As String
            Return "purge"
        End Function
        ''' <summary>
        ''' A prefix of DecodedString111 "regenall", so StartsWith(this) is True for both names.
        ''' </summary>
        Friend Shared Function DecodedString110() As String
            Return "regen"
        End Function
        Friend Shared Function DecodedString111() As String
            Return "regenall"
        End Function
        Friend Shared Function DecodedString112() As String
            Return "zoom"
        End Function
        Friend Shared Function DecodedString113() As String
            Return "pan"
        End Function
        Friend Shared Function DecodedString114() As String
            Return "qsave"
        End Function
        Friend Shared Function DecodedString115() As String
            Return "save"
        End Function
        Friend Shared Function DecodedString116() As String
            Return "open"
        End Function
        Friend Shared Function DecodedString117() As String
            Return "plot"
        End Function
        Friend Shared Function DecodedString118() As String
            Return "mleaderstyle" ' command and .atc element
        End Function
        Friend Shared Function DecodedString119() As String
            Return "publish"
        End Function
        Friend Shared Function DecodedString120() As String
            Return "dist"
        End Function
        Friend Shared Function DecodedString121() As String
            Return "area"
        End Function
        Friend Shared Function DecodedString122() As String
            Return "list"
        End Function
        Friend Shared Function DecodedString123() As String
            Return "divide"
        End Function
        Friend Shared Function DecodedString124() As String
            Return "measure"
        End Function
        Friend Shared Function DecodedString125() As String
            Return "lengthen"
        End Function
        Friend Shared Function DecodedString126() As String
            Return "pedit"
        End Function
        Friend Shared Function DecodedString127() As String
            Return "splinedit"
        End Function
        Friend Shared Function DecodedString128() As String
            Return "hatchedit"
        End Function
        Friend Shared Function DecodedString129() As String
            Return "ddedit"
        End Function
        Friend Shared Function DecodedString130() As String
            Return "textedit"
        End Function
        Friend Shared Function DecodedString131() As String
            Return "dimedit"
        End Function
        Friend Shared Function DecodedString132() As String
            Return "dimtedit"
        End Function
        Friend Shared Function DecodedString133() As String
            Return "dimcontinue"
        End Function
        Friend Shared Function DecodedString134() As String
            Return "dimbaseline"
        End Function
        Friend Shared Function DecodedString135() As String
            Return "dimordinate"
        End Function
        Friend Shared Function DecodedString136() As String
            Return "leader"
        End Function
        Friend Shared Function DecodedString137() As String
            Return "mleaderedit"
        End Function
        Friend Shared Function DecodedString138() As String
            Return "qdim"
        End Function
        Friend Shared Function DecodedString139() As String
            Return "ucs"
        End Function
        Friend Shared Function DecodedString140() As String
            Return "-layer"
        End Function
        Friend Shared Function DecodedString141() As String
            Return "-hatch"
        End Function
        Friend Shared Function DecodedString142() As String
            Return "-block"
        End Function
        Friend Shared Function DecodedString143() As String
            Return "-linetype"
        End Function
        Friend Shared Function DecodedString144() As String
            Return "-style"
        End Function
        Friend Shared Function DecodedString145() As String
            Return "ungroup"
        End Function
        Friend Shared Function DecodedString146() As String
            Return "align"
        End Function
        Friend Shared Function DecodedString147() As String
            Return "overkill"
        End Function
        Friend Shared Function DecodedString148() As String
            Return "draworder"
        End Function
        ''' <summary>
        ''' The only command name in the table that begins with a digit. It therefore does not match
        ''' DecodedString38 even with a hyphen in front, since [a-z] needs a letter right after the
        ''' hyphen.
        ''' </summary>
        Friend Shared Function DecodedString149() As String
            Return "3dpoly"
        End Function
        Friend Shared Function DecodedString150() As String
            Return "-purge"
        End Function
        Friend Shared Function DecodedString151() As String
            Return "-plot"
        End Function
        Friend Shared Function DecodedString152() As String
            Return "-xref"
        End Function
        Friend Shared Function DecodedString153() As String
            Return "-wblock"
        End Function
        Friend Shared Function DecodedString154() As String
            Return "script"
        End Function
        Friend Shared Function DecodedString155() As String
            Return "appload"
        End Function
        Friend Shared Function DecodedString156() As String
            Return "setvar"
        End Function
        Friend Shared Function DecodedString157() As String
            Return "array"
        End Function
        Friend Shared Function DecodedString158() As String
            Return "undo"
        End Function
        Friend Shared Function DecodedString159() As String
            Return "redo"
        End Function
        Friend Shared Function DecodedString160() As String
            Return "bedit"
        End Function
        Friend Shared Function DecodedString161() As String
            Return "refedit"
        End Function
        Friend Shared Function DecodedString162() As String
            Return "xclip"
        End Function
        Friend Shared Function DecodedString163() As String
            Return "attsync"
        End Function
        Friend Shared Function DecodedString164() As String
            Return "battman"
        End Function
        Friend Shared Function DecodedString165() As String
            Return "multiple"
        End Function
        ' ---- Macro tokens and the saved text of tool settings (CommandDef, cmdInsertBlock)
        Friend Shared Function DecodedString166() As String
            ' vbLf is the single character Chr(10). String.Join with it keeps empty tokens:
            ' joining "_line", "" and "" gives "_line" and two line feeds, and Split on vbLf
            ' returns all three tokens. An Enter held as DecodedString172 therefore survives the
            ' round trip. Splitting text joined with DecodedString261 on vbLf instead leaves
            ' Chr(13) at the end of each piece but the last.
            Return vbLf ' joins macro tokens; separates saved name=value pairs
        End Function
        Friend Shared Function DecodedString167() As String
            ' In Like, parentheses are literal and * matches any run of characters. So "(setq a
            ' 1)" and "()" match, while "(setq a 1" does not, and neither does " (x)" with a
            ' leading space.
            Return "(*)" ' Like pattern: a lisp expression
        End Function
        Friend Shared Function DecodedString168() As String
            ' A doubled quote inside a VB literal is one quote character, so the value is Chr(34)
            ' with length 1.
            Return """"
        End Function
        Friend Shared Function DecodedString169() As String
            ' VB string literals have no escape sequences, so this is a single backslash of length
            ' 1, unlike "\" in C#.
            Return "\" ' menu-macro pause
        End Function
        Friend Shared Function DecodedString170() As String
            ' A whole word, while DecodedString169 is the one-character pause; neither text
            ' contains the other.
            Return "pause" ' lisp pause
        End Function
        Friend Shared Function DecodedString171() As String
            ' Two plain characters, a caret and M, not Chr(13). Len gives 2, and the value equals
            ' neither DecodedString261 nor DecodedString166.
            Return "^M" ' menu-macro Enter
        End Function
        Friend Shared Function DecodedString172() As String
            Return "" ' Enter as an empty token
        End Function
        Friend Shared Function DecodedString173() As String
            ' Like DecodedString171, two plain characters, a caret and Z, not a control character.
            Return "^Z"
        End Function
        Friend Shared Function DecodedString174() As String
            ' Four characters. A macro beginning "^C^C^C" starts with this text, and Substring(4)
            ' of it leaves "^C", which is DecodedString175.
            Return "^C^C" ' cancel token
        End Function
        Friend Shared Function DecodedString175() As String
            Return "^C" ' a third ^C, dropped
        End Function
        Friend Shared Function DecodedString176() As String
            ' The same text as DecodedString174 and DecodedString46, so String.Equals on any two
            ' of them is True.
            Return "^C^C"
        End Function
        Friend Shared Function DecodedString177() As String
            ' Splitting at IndexOf of this character: in "Scale=1.5" it sits at index 5, so the
            ' name is Substring(0, 5), "Scale", and the value is Substring(6), "1.5". A value that
            ' itself holds "=" stays whole this way, while Split would cut it into more pieces.
            Return "="
        End Function
        Friend Shared Function DecodedString178() As String
            ' 1.5.ToString("R") gives "1.5", and Double.Parse reads it back to the same Double.
            ' The format uses the current culture unless one is passed, so under a culture with a
            ' comma separator the same value prints as "1,5". Together with DecodedString263 and
            ' DecodedString177 it gives pairs such as "Scale=1.5".
            Return "R" ' round-trip number format
        End Function
        Friend Shared Function DecodedString179() As String
            ' Differs in case from DecodedString350 "true" and from Boolean.ToString, which gives
            ' "True"; an ordinal comparison of any two of them is False. Boolean.Parse ignores
            ' case and accepts all three.
            Return "TRUE"
        End Function
        ' ---- Images folder (Atc_Parser, Main1)
        Friend Shared Function DecodedString182() As String
            ' Has no separator, so Path.Combine("Data", this) gives "Data\Images" on Windows.
            ' DecodedString293 is the lower-case form, and the two are equal only under a
            ' case-insensitive comparison.
            Return "Images" ' icon folder in the data folder
        End Function
        ' ---- Import, load and save (PaletteDefs)
        Friend Shared Function DecodedString183() As String
            Return "Reading the profile"
        End Function
        Friend Shared Function DecodedString184() As String
            Return "Cancelled"
        End Function
        Friend Shared Function DecodedString185() As String
            Return "Palette groups"
        End Function
        Friend Shared Function DecodedString186() As String
            ' Ends with a space, and DecodedString187 begins with one, so "Found " & 3 & " palette
            ' groups" reads "Found 3 palette groups"; the number brings no spaces of its own.
            Return "Found "
        End Function
        Friend Shared Function DecodedString187() As String
            Return " palette groups"
        End Function
        Friend Shared Function DecodedString188() As String
            Return "Navigation macros"
        End Function
        Friend Shared Function DecodedString189() As String
            Return "Palette group results"
        End Function
        Friend Shared Function DecodedString190() As String
            ' Same pattern as DecodedString186: "Imported " & 2 & DecodedString191 reads "Imported
            ' 2 groups". DecodedString187 ends with the text of DecodedString191.
            Return "Imported "
        End Function
        Friend Shared Function DecodedString191() As String
            Return " groups"
        End Function
        Friend Shared Function DecodedString192() As String
            Return "Not assigned: "
        End Function
        Friend Shared Function DecodedString193() As String
            ' Same text as DecodedString208. Both begin with a space, so they follow a number
            ' directly, as in "4 palettes".
            Return " palettes"
        End Function
        Friend Shared Function DecodedString194() As String
            Return "Assigned: "
        End Function
        Friend Shared Function DecodedString195() As String
            Return "Group: "
        End Function
        Friend Shared Function DecodedString196() As String
            Return "Palette group not imported: "
        End Function
        Friend Shared Function DecodedString197() As String
            ' Begins with a space, so a name followed by this text reads "Palette group not
            ' imported: Doors (cancelled)".
            Return " (cancelled)"
        End Function
        Friend Shared Function DecodedString198() As String
            Return "Tool catalog import"
        End Function
        Friend Shared Function DecodedString199() As String
            ' Each of DecodedString199 to DecodedString202 is a full sentence with its own period,
            ' so each can stand on a line of its own.
            Return "AutoCAD tool palette files (.atc) are read into palettes and commands."
        End Function
        Friend Shared Function DecodedString200() As String
            Return "Tools become command buttons; separators and texts become palette items."
        End Function
        Friend Shared Function DecodedString201() As String
            Return "Icons held in resource files are saved as images in the data folder."
        End Function
        Friend Shared Function DecodedString202() As String
            Return "Palette navigation macros become jump-to palettes."
        End Function
        Friend Shared Function DecodedString203() As String
            Return "Reading tool catalogs"
        End Function
        Friend Shared Function DecodedString204() As String
            Return " files read"
        End Function
        Friend Shared Function DecodedString205() As String
            ' Differs from DecodedString185 "Palette groups" only in the case of the G.
            ' DecodedString206 uses the same title case.
            Return "Palette Groups"
        End Function
        Friend Shared Function DecodedString206() As String
            Return "Command Categories"
        End Function
        Friend Shared Function DecodedString207() As String
            Return "Data file not loaded: "
        End Function
        Friend Shared Function DecodedString208() As String
            Return " palettes"
        End Function
        Friend Shared Function DecodedString209() As String
            Return "Home palette not set: "
        End Function
        Friend Shared Function DecodedString210() As String
            Return "Home palette group not set: "
        End Function
        Friend Shared Function DecodedString211() As String
            ' DecodedString303 begins with this character, so DecodedString303.StartsWith(this) is
            ' True and DecodedString303.Substring(1) equals DecodedString261.
            Return "L" ' item marker of a label
        End Function
        Friend Shared Function DecodedString212() As String
            Return "Error: "
        End Function
        Friend Shared Function DecodedString213() As String
            ' Ends with a space, not a colon, so an appended command name reads as part of the
            ' sentence.
            Return "Jump-to palette not found for command "
        End Function
        Friend Shared Function DecodedString214() As String
            Return "Importing commands"
        End Function
        Friend Shared Function DecodedString215() As String
            Return "Commands to import: "
        End Function
        Friend Shared Function DecodedString216() As String
            Return "Command: "
        End Function
        Friend Shared Function DecodedString217() As String
            ' DecodedString217 and DecodedString218 differ from DecodedString225 and
            ' DecodedString226 only in the nouns command and palette; DecodedString219 and
            ' DecodedString227 follow the same pattern.
            Return "Key in use: the command held under it is updated."
        End Function
        Friend Shared Function DecodedString218() As String
            Return "Key in use: the command is added under a new key."
        End Function
        Friend Shared Function DecodedString219() As String
            Return "Command imported"
        End Function
        Friend Shared Function DecodedString220() As String
            ' Has spaces on both sides: 3 & this & 12 & DecodedString221 reads "3 of 12 commands".
            Return " of "
        End Function
        Friend Shared Function DecodedString221() As String
            Return " commands"
        End Function
        Friend Shared Function DecodedString222() As String
            Return "Importing palettes"
        End Function
        Friend Shared Function DecodedString223() As String
            Return "Palettes to import: "
        End Function
        Friend Shared Function DecodedString224() As String
            Return "Palette: "
        End Function
        Friend Shared Function DecodedString225() As String
            Return "Key in use: the palette held under it is updated."
        End Function
        Friend Shared Function DecodedString226() As String
            Return "Key in use: the palette is added under a new key."
        End Function
        Friend Shared Function DecodedString227() As String
            Return "Palette imported"
        End Function
        Friend Shared Function DecodedString228() As String
            Return "Data file not saved: "
        End Function
        Friend Shared Function DecodedString229() As String
            Return "There are no fix logs yet."
        End Function
        Friend Shared Function DecodedString230() As String
            Return "Fix" ' column header
        End Function
        Friend Shared Function DecodedString231() As String
            Return "Found" ' column header
        End Function
        Friend Shared Function DecodedString232() As String
            Return "Fix logs"
        End Function
        Friend Shared Function DecodedString233() As String
            Return "Icons not found"
        End Function
        Friend Shared Function DecodedString234() As String
            Return "Palette groups not found"
        End Function
        Friend Shared Function DecodedString235() As String
            Return "Palettes not found"
        End Function
        Friend Shared Function DecodedString236() As String
            ' Not a prefix of DecodedString376 "Test Palette: automatically created", because the
            ' case of the P differs; StartsWith with an ordinal comparison is False.
            Return "Test palette"
        End Function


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
            ' Worded differently from DecodedString213's "Jump-to palette". A hyphen sits where
            ' this text has a space, so neither text matches the other, even when case is ignored.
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
            ' DecodedString246 to DecodedString249 are title-case words with a space. The joined
            ' lower-case commands DecodedString100 to DecodedString103 never equal them, even when
            ' case is ignored.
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
            ' Has no separator, so Path.Combine(this, DecodedString255) gives "Data\Settings.json"
            ' on Windows, and it combines with any parent folder in the same way.
            Return "Data" ' folder beside the program folder
        End Function
        Friend Shared Function DecodedString255() As String
            ' Path.GetExtension gives ".json" for this name and ".dat" for DecodedString257.
            Return "Settings.json"
        End Function
        Friend Shared Function DecodedString256() As String
            ' An ordinal lookup treats "datafilename" or "DATAFILENAME" as a different key from
            ' this text.
            Return "DataFileName" ' key in Texts
        End Function
        Friend Shared Function DecodedString257() As String
            ' Has no folder part, so Path.GetFileName returns it unchanged, and
            ' Path.Combine(folder, this) places it directly in that folder.
            Return "Palettes.dat" ' default data file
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
            ' Two characters, Chr(13) then Chr(10), so Len gives 2, while DecodedString166 has
            ' length 1.
            Return vbCrLf ' line separator label; also joins a description and its note
        End Function
        Friend Shared Function DecodedString262() As String
            ' Begins with a space, so "Doors" & this reads "Doors - Reference". Its first three
            ' characters are the text of DecodedString332.
            Return " - Reference" ' name suffix of a new palette reference
        End Function

        ' ---- cmdInsertBlock.IsUnspecifiedValue: property names
        Friend Shared Function DecodedString263() As String
            ' These four names are title case, while the matching .atc names DecodedString41,
            ' DecodedString347 and DecodedString92 are lower case. An ordinal comparison tells
            ' each pair apart; ToLowerInvariant of "Scale" equals DecodedString41.
            Return "Scale"
        End Function
        Friend Shared Function DecodedString264() As String
            Return "Rotation"
        End Function
        Friend Shared Function DecodedString265() As String
            Return "Explode"
        End Function
        Friend Shared Function DecodedString266() As String
            ' Has a capital S in the middle, so "DimScale" and "dimscale" are unequal under an
            ' ordinal comparison.
            Return "DimScale"
        End Function

        ' ---- Arg_Parser: .arg profile, the XML part with the tool palette groups (lower case)
        Friend Shared Function DecodedString274() As String
            ' In Like, ? is itself a wildcard for any one character, so it matches the literal ?
            ' too. A line such as <?xml version="1.0"?> matches, with any text allowed before and
            ' after.
            Return "*<?xml*" ' Like pattern of the line after which the XML begins
        End Function
        Friend Shared Function DecodedString275() As String
            Return "toolpalettes"
        End Function
        Friend Shared Function DecodedString276() As String
            ' A prefix of DecodedString277, so "toolpalettegroups".StartsWith(this) is True and
            ' only an exact comparison tells the two names apart. DecodedString280 is in turn a
            ' prefix of both and of DecodedString275.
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
            ' XML names are case-sensitive, so an element named ItemID equals this text only after
            ' lowering. DecodedString285 keeps a capital V, and DecodedString393 is all capitals.
            Return "itemid"
        End Function
        Friend Shared Function DecodedString282() As String
            Return "itemname"
        End Function
        Friend Shared Function DecodedString283() As String
            Return "description"
        End Function
        Friend Shared Function DecodedString284() As String
            ' DecodedString286 "tool" is a prefix of this and of DecodedString294 "tooltype", so
            ' StartsWith("tool") is True for all three.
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
            ' Ends with a space, so a file name follows directly, and DecodedString291 then
            ' separates the reason, as in "Text resource not read from icons.dll: ...".
            Return "Text resource not read from "
        End Function
        Friend Shared Function DecodedString291() As String
            Return ": "
        End Function
        Friend Shared Function DecodedString292() As String
            ' A string, not a number: "1" = "01" is False as text, while CInt("01") = 1. The tool
            ' types DecodedString292, DecodedString297, DecodedString302 and DecodedString304 are
            ' the digits 1 to 4 as text.
            Return "1" ' command tool type; also the true value of flags and the default pattern type
        End Function
        Friend Shared Function DecodedString293() As String
            ' DecodedString329 "image" is a prefix of this, so StartsWith("image") is True for
            ' both.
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
            ' Three characters long: "L", Chr(13) and Chr(10).
            Return "L" & vbCrLf ' separator item: label marker (211) and line label (261)
        End Function
        Friend Shared Function DecodedString304() As String
            Return "4" ' text tool type
        End Function
        Friend Shared Function DecodedString305() As String
            ' Includes the dot, so Path.ChangeExtension("icons.dll", this) gives "icons.png", and
            ' so does Path.GetFileNameWithoutExtension("icons.dll") & this.
            Return ".png"
        End Function
        Friend Shared Function DecodedString306() As String
            Return "Image not saved: "
        End Function
        Friend Shared Function DecodedString307() As String
            ' Two characters, a dot and a backslash. ".\Images\a.png".StartsWith(this) is True,
            ' and Substring(2) leaves "Images\a.png", which Path.Combine can join to a folder.
            Return ".\" ' marker: relative to the data folder
        End Function
        Friend Shared Function DecodedString308() As String
            ' In "D:\Icons\a.png", Chars(1) is this character; in ".\a.png" it is a backslash, and
            ' in "Images\a.png" it is m. A one-character path has no Chars(1), so reading it
            ' throws IndexOutOfRangeException.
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
            ' Contains DecodedString335 "lineweight" at index 6 and begins with DecodedString136
            ' "leader", so Contains and StartsWith tests match it for both.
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
            ' The end of DecodedString323 "basevalue", and DecodedString325 "val" is its prefix.
            ' EndsWith(this) is True for "basevalue", so only equality picks out this element.
            Return "value"
        End Function
        Friend Shared Function DecodedString325() As String
            Return "val" ' attribute of a value element
        End Function
        Friend Shared Function DecodedString326() As String
            Return "definition"
        End Function
        Friend Shared Function DecodedString327() As String
            ' This text is nine characters long and DecodedString328 is three. Substring(9, Len -
            ' 12) on "<![CDATA[x]]>" takes 13 - 12 = 1 character and leaves "x". For text shorter
            ' than 12 characters that length is negative, and Substring throws.
            Return "<![CDATA["
        End Function
        Friend Shared Function DecodedString328() As String
            Return "]]>"
        End Function
        Friend Shared Function DecodedString329() As String
            Return "image"
        End Function
        Friend Shared Function DecodedString330() As String
            ' In Like the dot is literal and * matches any start. So "C:\Icons\tools.dll" matches,
            ' while "tools.dll.bak" does not; "tools.DLL" matches only under Option Compare Text.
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
            ' Begins with DecodedString333 "linetype" and ends with DecodedString41 "scale", so
            ' prefix or suffix tests for either name are True here.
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
            ' Ends with DecodedString347 "rotation". In the same way, DecodedString344,
            ' DecodedString345 and DecodedString346 end with DecodedString41 "scale", so
            ' EndsWith("scale") is True for all of them.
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
            ' Begins with DecodedString52 "insert" and ends with DecodedString340 "units", so
            ' neither name is found by a prefix or suffix test alone.
            Return "insertunits"
        End Function
        Friend Shared Function DecodedString349() As String
            Return "usecurrent"
        End Function
        Friend Shared Function DecodedString350() As String
            Return "true"
        End Function
        Friend Shared Function DecodedString351() As String
            ' Only two letters, and they occur inside other entries such as "region", "polygon"
            ' and "rotation". Contains(this) is True for those, so only an exact comparison
            ' identifies it.
            Return "on"
        End Function
        Friend Shared Function DecodedString352() As String
            ' Ends with DecodedString80 "color", so EndsWith("color") is True for both names.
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
            ' The last five characters of DecodedString362 "gradientangle". DecodedString362 to
            ' DecodedString364 share the prefix "gradient", and DecodedString355 and
            ' DecodedString356 share "pattern".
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
            ' Ten characters: DecodedString46, DecodedString31 and DecodedString51. It equals
            ' DecodedString384 only under a case-insensitive comparison, because there the command
            ' is in capitals.
            Return "^C^C_hatch"
        End Function
        Friend Shared Function DecodedString373() As String
            ' Twelve characters, built as DecodedString46 & DecodedString31 & DecodedString53. It
            ' shares its first five characters, "^C^C_", with DecodedString372.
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
            ' DecodedString378 to DecodedString380 with DecodedString291 appended equal
            ' DecodedString404 to DecodedString406: "Unknown table data" & ": " reads "Unknown
            ' table data: ".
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
            ' UCase of DecodedString372 equals this text, while an ordinal comparison of the two
            ' is False.
            Return "^C^C_HATCH" ' the standard macro, upper case
        End Function

        ' ---- PaletteRef
        Friend Shared Function DecodedString385() As String
            ' DecodedString385 to DecodedString387 share the frame "Items cannot be ... a palette
            ' reference." and differ only in the verb and its preposition.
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
            ' The end of DecodedString282 "itemname", DecodedString342 "blockname",
            ' DecodedString356 "patternname" and DecodedString364 "gradientname", so
            ' EndsWith(this) is True for all of them.
            Return "name"
        End Function
        Friend Shared Function DecodedString390() As String
            Return "children"
        End Function
        Friend Shared Function DecodedString391() As String
            ' The end of DecodedString280 "toolpalette", and it also occurs inside
            ' DecodedString275 to DecodedString277, so only an exact comparison picks out this
            ' element.
            Return "palette"
        End Function
        Friend Shared Function DecodedString393() As String
            ' All capitals, while DecodedString281 "itemid" is lower case. XML attribute names are
            ' case-sensitive, so "id" or "Id" is a different attribute.
            Return "ID" ' attribute of a palette in a group
        End Function

        ' ---- _CommandDef.SumOfCommandDefs: summary log
        Friend Shared Function DecodedString394() As String
            ' Five characters. Cutting "(setq a 12345)" to its first seven characters and
            ' appending this text gives "(setq a ...)", which still matches DecodedString167.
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
            ' Begins with two spaces, the text of DecodedString407. For example, this & "1" &
            ' DecodedString400 & 12.ToString(DecodedString408) reads "  Hatch type 1: 012".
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
        ''' <summary>
        ''' Ends with a colon and a space like DecodedString396 to DecodedString398, so a count
        ''' follows directly, as in "Standard macros: 004".
        ''' </summary>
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
            ' A custom numeric format that pads with zeros: 7 gives "007" and 42 gives "042".
            ' Zeros only pad and never cut, so 1234 gives "1234", and -5 gives "-005".
            Return "000" ' count format
        End Function
        Friend Shared Function DecodedString409() As String
            ' A space on each side, so 12.ToString(DecodedString408) & this & "_line" reads "012 x
            ' _line".
            Return " x "
        End Function

    End Class

End Namespace
