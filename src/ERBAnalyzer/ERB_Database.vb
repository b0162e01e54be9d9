' Translates between ERB script keywords and the CommandList and VariableList enum members, and
' reports the shape each variable has. Each get function turns an enum member into its keyword
' text and returns an empty string for any member it has no case for. Each search function
' upper-cases a token, compares it with whole keywords and returns erb___ERROR_CODE when nothing
' matches. The remaining functions classify a VariableList member by size tier, by whether it may
' be written without an index and by whether it accepts two indices. No function reads or writes
' instance state, so results depend only on the argument and calls may come in any order.
Namespace ERBAnalyzer
    ''' <summary>
    ''' Because this is a Structure, a plain Dim gives a usable value with no New call. Every
    ''' function here works on its argument alone, so any instance, including a default one, gives
    ''' the same answers.
    ''' </summary>
    Public Structure ERB_Database
        ''' <summary>
        ''' Visual Basic requires a Structure to declare at least one non-shared field or event.
        ''' This field meets that rule, and none of the functions read it.
        ''' </summary>
        Private dummy As Boolean

        ''' <summary>
        ''' Returns the source text for a command member so it can be written back out. Most members
        ''' map to their own name without the erb_ prefix; for example, erb_PRINTFORMW gives
        ''' PRINTFORMW. Any member without a case, erb___ERROR_CODE among them, falls to the last
        ''' branch and yields an empty string.
        ''' </summary>
        Function getERBCommand(ByVal value As CommandList) As String
            Select Case value
                ' The five members with a double underscore map to markers rather than plain
                ' command words: @ and $, #LATER and #PRI with the hash, and SINGLE.
                ' searchERBCommand has no case for any of these five strings, so passing this
                ' function's output for them back through it gives erb___ERROR_CODE.
                Case CommandList.erb__ATMARK : Return "@"
                Case CommandList.erb__LABEL : Return "$"
                Case CommandList.erb__LATER : Return "#LATER"
                Case CommandList.erb__PRI : Return "#PRI"
                Case CommandList.erb__SINGLE : Return "SINGLE"
                Case CommandList.erb_ADDCHARA : Return "ADDCHARA"
                Case CommandList.erb_ADDSPCHARA : Return "ADDSPCHARA"
                Case CommandList.erb_BAR : Return "BAR"
                Case CommandList.erb_BARL : Return "BARL"
                Case CommandList.erb_BEGIN : Return "BEGIN"
                Case CommandList.erb_BREAK : Return "BREAK"
                Case CommandList.erb_CALL : Return "CALL"
                Case CommandList.erb_CONTINUE : Return "CONTINUE"
                Case CommandList.erb_DELCHARA : Return "DELCHARA"
                Case CommandList.erb_DRAWLINE : Return "DRAWLINE"
                Case CommandList.erb_GOTO : Return "GOTO"
                Case CommandList.erb_INPUT : Return "INPUT"
                Case CommandList.erb_INPUTS : Return "INPUTS"
                Case CommandList.erb_JUMP : Return "JUMP"
                Case CommandList.erb_LOADGAME : Return "LOADGAME"
                Case CommandList.erb_PRINT : Return "PRINT"
                Case CommandList.erb_PRINTC : Return "PRINTC"
                Case CommandList.erb_PRINTFORM : Return "PRINTFORM"
                Case CommandList.erb_PRINTFORML : Return "PRINTFORML"
                Case CommandList.erb_PRINTFORMS : Return "PRINTFORMS"
                Case CommandList.erb_PRINTFORMSL : Return "PRINTFORMSL"
                Case CommandList.erb_PRINTFORMSW : Return "PRINTFORMSW"
                Case CommandList.erb_PRINTFORMW : Return "PRINTFORMW"
                Case CommandList.erb_PRINTL : Return "PRINTL"
                Case CommandList.erb_PRINTS : Return "PRINTS"
                Case CommandList.erb_PRINTSL : Return "PRINTSL"
                Case CommandList.erb_PRINTSW : Return "PRINTSW"
                Case CommandList.erb_PRINTV : Return "PRINTV"
                Case CommandList.erb_PRINTVL : Return "PRINTVL"
                Case CommandList.erb_PRINTVW : Return "PRINTVW"
                Case CommandList.erb_PRINTW : Return "PRINTW"
                Case CommandList.erb_PRINT_ABL : Return "PRINT_ABL"
                Case CommandList.erb_PRINT_EXP : Return "PRINT_EXP"
                Case CommandList.erb_PRINT_ITEM : Return "PRINT_ITEM"
                Case CommandList.erb_PRINT_MARK : Return "PRINT_MARK"
                Case CommandList.erb_PRINT_PALAM : Return "PRINT_PALAM"
                Case CommandList.erb_PRINT_SHOPITEM : Return "PRINT_SHOPITEM"
                Case CommandList.erb_PRINT_TALENT : Return "PRINT_TALENT"
                Case CommandList.erb_PUTFORM : Return "PUTFORM"
                Case CommandList.erb_QUIT : Return "QUIT"
                Case CommandList.erb_RESTART : Return "RESTART"
                Case CommandList.erb_RETURN : Return "RETURN"
                Case CommandList.erb_SAVEGAME : Return "SAVEGAME"
                Case CommandList.erb_TIMES : Return "TIMES"
                Case CommandList.erb_UPCHECK : Return "UPCHECK"
                Case CommandList.erb_WAIT : Return "WAIT"
                ' The block words IF, ELSEIF, ELSE, ENDIF, SIF, REPEAT and REND are mapped one to
                ' one like the other commands. Nothing here pairs an opener with its closer or
                ' checks nesting.
                Case CommandList.erb_IF : Return "IF"
                Case CommandList.erb_ELSEIF : Return "ELSEIF"
                Case CommandList.erb_ELSE : Return "ELSE"
                Case CommandList.erb_ENDIF : Return "ENDIF"
                Case CommandList.erb_SIF : Return "SIF"
                Case CommandList.erb_REPEAT : Return "REPEAT"
                Case CommandList.erb_REND : Return "REND"
                ' An empty string marks an unmapped member, so a caller can test the result for
                ' length zero instead of handling an exception.
                Case Else : Return ""
            End Select
        End Function
        ''' <summary>
        ''' Works as the inverse of getERBCommand for plain command words only. The token is
        ''' compared with whole keywords, so no prefix or partial match is made; for example,
        ''' PRINTFORMSX matches nothing even though PRINTFORMS is a case. Leading or trailing spaces
        ''' are not trimmed, so ' PRINT' also fails. A Nothing argument throws
        ''' NullReferenceException at the ToUpper call.
        ''' </summary>
        Function searchERBCommand(ByVal value As String) As CommandList
            ' Upper-casing first makes the match case-insensitive, so print, Print and PRINT all
            ' give erb_PRINT. String.ToUpper follows the current culture's casing rules, so the
            ' result for some letters can depend on the thread culture.
            Dim sV = value.ToUpper()
            Select Case sV

                Case "ADDCHARA"
                    Return CommandList.erb_ADDCHARA
                Case "ADDSPCHARA"
                    Return CommandList.erb_ADDSPCHARA
                Case "BAR"
                    Return CommandList.erb_BAR
                Case "BARL"
                    Return CommandList.erb_BARL
                Case "BEGIN"
                    Return CommandList.erb_BEGIN
                Case "BREAK"
                    Return CommandList.erb_BREAK
                Case "CALL"
                    Return CommandList.erb_CALL
                Case "CONTINUE"
                    Return CommandList.erb_CONTINUE
                Case "DELCHARA"
                    Return CommandList.erb_DELCHARA
                Case "DRAWLINE"
                    Return CommandList.erb_DRAWLINE
                Case "GOTO"
                    Return CommandList.erb_GOTO
                Case "INPUT"
                    Return CommandList.erb_INPUT
                Case "INPUTS"
                    Return CommandList.erb_INPUTS
                Case "JUMP"
                    Return CommandList.erb_JUMP
                Case "LOADGAME"
                    Return CommandList.erb_LOADGAME
                Case "PRINT"
                    Return CommandList.erb_PRINT
                Case "PRINTC"
                    Return CommandList.erb_PRINTC
                Case "PRINTFORM"
                    Return CommandList.erb_PRINTFORM
                Case "PRINTFORML"
                    Return CommandList.erb_PRINTFORML
                Case "PRINTFORMS"
                    Return CommandList.erb_PRINTFORMS
                Case "PRINTFORMSL"
                    Return CommandList.erb_PRINTFORMSL
                Case "PRINTFORMSW"
                    Return CommandList.erb_PRINTFORMSW
                Case "PRINTFORMW"
                    Return CommandList.erb_PRINTFORMW
                Case "PRINTL"
                    Return CommandList.erb_PRINTL
                Case "PRINTS"
                    Return CommandList.erb_PRINTS
                Case "PRINTSL"
                    Return CommandList.erb_PRINTSL
                Case "PRINTSW"
                    Return CommandList.erb_PRINTSW
                Case "PRINTV"
                    Return CommandList.erb_PRINTV
                Case "PRINTVL"
                    Return CommandList.erb_PRINTVL
                Case "PRINTVW"
                    Return CommandList.erb_PRINTVW
                Case "PRINTW"
                    Return CommandList.erb_PRINTW
                Case "PRINT_ABL"
                    Return CommandList.erb_PRINT_ABL
                Case "PRINT_EXP"
                    Return CommandList.erb_PRINT_EXP
                Case "PRINT_ITEM"
                    Return CommandList.erb_PRINT_ITEM
                Case "PRINT_MARK"
                    Return CommandList.erb_PRINT_MARK
                Case "PRINT_PALAM"
                    Return CommandList.erb_PRINT_PALAM
                Case "PRINT_SHOPITEM"
                    Return CommandList.erb_PRINT_SHOPITEM
                Case "PRINT_TALENT"
                    Return CommandList.erb_PRINT_TALENT
                Case "PUTFORM"
                    Return CommandList.erb_PUTFORM
                Case "QUIT"
                    Return CommandList.erb_QUIT
                Case "RESTART"
                    Return CommandList.erb_RESTART
                Case "RETURN"
                    Return CommandList.erb_RETURN
                Case "SAVEGAME"
                    Return CommandList.erb_SAVEGAME
                Case "TIMES"
                    Return CommandList.erb_TIMES
                Case "UPCHECK"
                    Return CommandList.erb_UPCHECK
                Case "WAIT"
                    Return CommandList.erb_WAIT
                Case "IF"
                    Return CommandList.erb_IF
                Case "ELSEIF"
                    Return CommandList.erb_ELSEIF
                Case "ELSE"
                    Return CommandList.erb_ELSE
                Case "ENDIF"
                    Return CommandList.erb_ENDIF
                Case "SIF"
                    Return CommandList.erb_SIF
                Case "REPEAT"
                    Return CommandList.erb_REPEAT
                Case "REND"
                    Return CommandList.erb_REND
                ' Anything unmatched returns erb___ERROR_CODE. That includes the five marker
                ' strings getERBCommand produces (@, $, #LATER, #PRI, SINGLE) and the empty
                ' string.
                Case Else
                    Return CommandList.erb___ERROR_CODE
            End Select
        End Function

        ''' <summary>
        ''' Returns the keyword for the string-valued variables. A numeric member such as erb_A has
        ''' no case here and gives an empty string, and getNumericVar has no case for any member
        ''' named here. So for each member mapped by either function, exactly one of the two gives
        ''' non-empty text.
        ''' </summary>
        Function getStringVar(ByVal value As VariableList) As String
            Select Case value
                Case VariableList.erb_ABLNAME : Return "ABLNAME"
                Case VariableList.erb_CALLNAME : Return "CALLNAME"
                Case VariableList.erb_EXPNAME : Return "EXPNAME"
                Case VariableList.erb_ITEMNAME : Return "ITEMNAME"
                Case VariableList.erb_MARKNAME : Return "MARKNAME"
                Case VariableList.erb_NAME : Return "NAME"
                Case VariableList.erb_PALAMNAME : Return "PALAMNAME"
                Case VariableList.erb_RESULTS : Return "RESULTS"
                Case VariableList.erb_SAVESTR : Return "SAVESTR"
                Case VariableList.erb_STR : Return "STR"
                Case VariableList.erb_TALENTNAME : Return "TALENTNAME"
                ' Numeric members and erb___ERROR_CODE reach this branch and yield an empty
                ' string.
                Case Else : Return ""
            End Select
        End Function
        ''' <summary>
        ''' Works as the inverse of getStringVar, built as an ElseIf chain. Comparisons are
        ''' whole-token equality after upper-casing, so STR and SAVESTR cannot be confused, and a
        ''' token with any extra characters after the name matches nothing. All names differ, so the
        ''' order of the branches does not change the result.
        ''' </summary>
        Function searchStringVar(ByVal value As String) As VariableList
            Dim sV = value.ToUpper()
            If sV = "ABLNAME" Then
                Return VariableList.erb_ABLNAME
            ElseIf sV = "CALLNAME" Then
                Return VariableList.erb_CALLNAME
            ElseIf sV = "EXPNAME" Then
                Return VariableList.erb_EXPNAME
            ElseIf sV = "ITEMNAME" Then
                Return VariableList.erb_ITEMNAME
            ElseIf sV = "MARKNAME" Then
                Return VariableList.erb_MARKNAME
            ElseIf sV = "NAME" Then
                Return VariableList.erb_NAME
            ElseIf sV = "PALAMNAME" Then
                Return VariableList.erb_PALAMNAME
            ElseIf sV = "RESULTS" Then
                Return VariableList.erb_RESULTS
            ElseIf sV = "SAVESTR" Then
                Return VariableList.erb_SAVESTR
            ElseIf sV = "STR" Then
                Return VariableList.erb_STR
            ElseIf sV = "TALENTNAME" Then
                Return VariableList.erb_TALENTNAME
            Else
                ' Returns erb___ERROR_CODE for any unknown name, for a numeric name such as FLAG,
                ' and for an empty string. A Nothing argument throws at ToUpper before this branch
                ' is reached.
                Return VariableList.erb___ERROR_CODE
            End If
        End Function

        ''' <summary>
        ''' Returns the keyword for numeric variables, including each single-letter variable from A
        ''' to Z. String variables such as STR fall to the last branch and give an empty string.
        ''' </summary>
        Function getNumericVar(ByVal value As VariableList) As String
            Select Case value
                Case VariableList.erb_A : Return "A"
                Case VariableList.erb_ABL : Return "ABL"
                Case VariableList.erb_ASSI : Return "ASSI"
                Case VariableList.erb_ASSIPLAY : Return "ASSIPLAY"
                Case VariableList.erb_B : Return "B"
                Case VariableList.erb_BASE : Return "BASE"
                Case VariableList.erb_BOUGHT : Return "BOUGHT"
                Case VariableList.erb_C : Return "C"
                Case VariableList.erb_CFLAG : Return "CFLAG"
                Case VariableList.erb_CHARANUM : Return "CHARANUM"
                Case VariableList.erb_COUNT : Return "COUNT"
                Case VariableList.erb_D : Return "D"
                Case VariableList.erb_DAY : Return "DAY"
                Case VariableList.erb_DOWN : Return "DOWN"
                Case VariableList.erb_E : Return "E"
                Case VariableList.erb_EJAC : Return "EJAC"
                Case VariableList.erb_EQUIP : Return "EQUIP"
                Case VariableList.erb_EX : Return "EX"
                Case VariableList.erb_EXP : Return "EXP"
                Case VariableList.erb_EXPLV : Return "EXPLV"
                Case VariableList.erb_F : Return "F"
                Case VariableList.erb_FLAG : Return "FLAG"
                Case VariableList.erb_G : Return "G"
                Case VariableList.erb_GOTJUEL : Return "GOTJUEL"
                Case VariableList.erb_H : Return "H"
                Case VariableList.erb_I : Return "I"
                Case VariableList.erb_ISASSI : Return "ISASSI"
                Case VariableList.erb_ITEM : Return "ITEM"
                Case VariableList.erb_ITEMSALES : Return "ITEMSALES"
                Case VariableList.erb_J : Return "J"
                Case VariableList.erb_JUEL : Return "JUEL"
                Case VariableList.erb_K : Return "K"
                Case VariableList.erb_L : Return "L"
                Case VariableList.erb_LOSEBASE : Return "LOSEBASE"
                Case VariableList.erb_M : Return "M"
                Case VariableList.erb_MARK : Return "MARK"
                Case VariableList.erb_MASTER : Return "MASTER"
                Case VariableList.erb_MAXBASE : Return "MAXBASE"
                Case VariableList.erb_MONEY : Return "MONEY"
                Case VariableList.erb_N : Return "N"
                Case VariableList.erb_NEXTCOM : Return "NEXTCOM"
                Case VariableList.erb_NO : Return "NO"
                Case VariableList.erb_NOITEM : Return "NOITEM"
                Case VariableList.erb_NOWEX : Return "NOWEX"
                Case VariableList.erb_O : Return "O"
                Case VariableList.erb_P : Return "P"
                Case VariableList.erb_PALAM : Return "PALAM"
                Case VariableList.erb_PALAMLV : Return "PALAMLV"
                Case VariableList.erb_PBAND : Return "PBAND"
                Case VariableList.erb_PLAYER : Return "PLAYER"
                Case VariableList.erb_PREVCOM : Return "PREVCOM"
                Case VariableList.erb_Q : Return "Q"
                Case VariableList.erb_R : Return "R"
                Case VariableList.erb_RAND : Return "RAND"
                Case VariableList.erb_RELATION : Return "RELATION"
                Case VariableList.erb_RESULT : Return "RESULT"
                Case VariableList.erb_S : Return "S"
                Case VariableList.erb_SELECTCOM : Return "SELECTCOM"
                Case VariableList.erb_SOURCE : Return "SOURCE"
                Case VariableList.erb_STAIN : Return "STAIN"
                Case VariableList.erb_T : Return "T"
                Case VariableList.erb_TALENT : Return "TALENT"
                Case VariableList.erb_TARGET : Return "TARGET"
                Case VariableList.erb_TEQUIP : Return "TEQUIP"
                Case VariableList.erb_TIME : Return "TIME"
                Case VariableList.erb_TFLAG : Return "TFLAG"
                Case VariableList.erb_U : Return "U"
                Case VariableList.erb_UP : Return "UP"
                Case VariableList.erb_V : Return "V"
                Case VariableList.erb_W : Return "W"
                Case VariableList.erb_X : Return "X"
                Case VariableList.erb_Y : Return "Y"
                Case VariableList.erb_Z : Return "Z"

                ' Unmapped members, erb___ERROR_CODE among them, yield an empty string here, as in
                ' the other get functions.
                Case Else : Return ""
            End Select
        End Function
        ''' <summary>
        ''' Works as the inverse of getNumericVar. ToUpper without parentheses is the same call as
        ''' ToUpper(), so matching is case-insensitive here too: x gives erb_X and tflag gives
        ''' erb_TFLAG. Equality is exact, so a token starting with A, such as ABL, passes the A test
        ''' and reaches its own branch.
        ''' </summary>
        Function searchNumericVar(ByVal value As String) As VariableList
            Dim sV = value.ToUpper
            If sV = "A" Then
                Return VariableList.erb_A
            ElseIf sV = "ABL" Then
                Return VariableList.erb_ABL
            ElseIf sV = "ASSI" Then
                Return VariableList.erb_ASSI
            ElseIf sV = "ASSIPLAY" Then
                Return VariableList.erb_ASSIPLAY
            ElseIf sV = "B" Then
                Return VariableList.erb_B
            ElseIf sV = "BASE" Then
                Return VariableList.erb_BASE
            ElseIf sV = "BOUGHT" Then
                Return VariableList.erb_BOUGHT
            ElseIf sV = "C" Then
                Return VariableList.erb_C
            ElseIf sV = "CFLAG" Then
                Return VariableList.erb_CFLAG
            ElseIf sV = "CHARANUM" Then
                Return VariableList.erb_CHARANUM
            ElseIf sV = "COUNT" Then
                Return VariableList.erb_COUNT
            ElseIf sV = "D" Then
                Return VariableList.erb_D
            ElseIf sV = "DAY" Then
                Return VariableList.erb_DAY
            ElseIf sV = "DOWN" Then
                Return VariableList.erb_DOWN
            ElseIf sV = "E" Then
                Return VariableList.erb_E
            ElseIf sV = "EJAC" Then
                Return VariableList.erb_EJAC
            ElseIf sV = "EQUIP" Then
                Return VariableList.erb_EQUIP
            ElseIf sV = "EX" Then
                Return VariableList.erb_EX
            ElseIf sV = "EXP" Then
                Return VariableList.erb_EXP
            ElseIf sV = "EXPLV" Then
                Return VariableList.erb_EXPLV
            ElseIf sV = "F" Then
                Return VariableList.erb_F
            ElseIf sV = "FLAG" Then
                Return VariableList.erb_FLAG
            ElseIf sV = "G" Then
                Return VariableList.erb_G
            ElseIf sV = "GOTJUEL" Then
                Return VariableList.erb_GOTJUEL
            ElseIf sV = "H" Then
                Return VariableList.erb_H
            ElseIf sV = "I" Then
                Return VariableList.erb_I
            ElseIf sV = "ISASSI" Then
                Return VariableList.erb_ISASSI
            ElseIf sV = "ITEM" Then
                Return VariableList.erb_ITEM
            ElseIf sV = "ITEMSALES" Then
                Return VariableList.erb_ITEMSALES
            ElseIf sV = "J" Then
                Return VariableList.erb_J
            ElseIf sV = "JUEL" Then
                Return VariableList.erb_JUEL
            ElseIf sV = "K" Then
                Return VariableList.erb_K
            ElseIf sV = "L" Then
                Return VariableList.erb_L
            ElseIf sV = "LOSEBASE" Then
                Return VariableList.erb_LOSEBASE
            ElseIf sV = "M" Then
                Return VariableList.erb_M
            ElseIf sV = "MARK" Then
                Return VariableList.erb_MARK
            ElseIf sV = "MASTER" Then
                Return VariableList.erb_MASTER
            ElseIf sV = "MAXBASE" Then
                Return VariableList.erb_MAXBASE
            ElseIf sV = "MONEY" Then
                Return VariableList.erb_MONEY
            ElseIf sV = "N" Then
                Return VariableList.erb_N
            ElseIf sV = "NEXTCOM" Then
                Return VariableList.erb_NEXTCOM
            ElseIf sV = "NO" Then
                Return VariableList.erb_NO
            ElseIf sV = "NOITEM" Then
                Return VariableList.erb_NOITEM
            ElseIf sV = "NOWEX" Then
                Return VariableList.erb_NOWEX
            ElseIf sV = "O" Then
                Return VariableList.erb_O
            ElseIf sV = "P" Then
                Return VariableList.erb_P
            ElseIf sV = "PALAM" Then
                Return VariableList.erb_PALAM
            ElseIf sV = "PALAMLV" Then
                Return VariableList.erb_PALAMLV
            ElseIf sV = "PBAND" Then
                Return VariableList.erb_PBAND
            ElseIf sV = "PLAYER" Then
                Return VariableList.erb_PLAYER
            ElseIf sV = "PREVCOM" Then
                Return VariableList.erb_PREVCOM
            ElseIf sV = "Q" Then
                Return VariableList.erb_Q
            ElseIf sV = "R" Then
                Return VariableList.erb_R
            ElseIf sV = "RAND" Then
                Return VariableList.erb_RAND
            ElseIf sV = "RELATION" Then
                Return VariableList.erb_RELATION
            ElseIf sV = "RESULT" Then
                Return VariableList.erb_RESULT
            ElseIf sV = "S" Then
                Return VariableList.erb_S
            ElseIf sV = "SELECTCOM" Then
                Return VariableList.erb_SELECTCOM
            ElseIf sV = "SOURCE" Then
                Return VariableList.erb_SOURCE
            ElseIf sV = "STAIN" Then
                Return VariableList.erb_STAIN
            ElseIf sV = "T" Then
                Return VariableList.erb_T
            ElseIf sV = "TALENT" Then
                Return VariableList.erb_TALENT
            ElseIf sV = "TARGET" Then
                Return VariableList.erb_TARGET
            ElseIf sV = "TEQUIP" Then
                Return VariableList.erb_TEQUIP
            ElseIf sV = "TIME" Then
                Return VariableList.erb_TIME
            ElseIf sV = "TFLAG" Then
                Return VariableList.erb_TFLAG
            ElseIf sV = "U" Then
                Return VariableList.erb_U
            ElseIf sV = "UP" Then
                Return VariableList.erb_UP
            ElseIf sV = "V" Then
                Return VariableList.erb_V
            ElseIf sV = "W" Then
                Return VariableList.erb_W
            ElseIf sV = "X" Then
                Return VariableList.erb_X
            ElseIf sV = "Y" Then
                Return VariableList.erb_Y
            ElseIf sV = "Z" Then
                Return VariableList.erb_Z
            Else
                ' Any name that is not a numeric variable reaches this branch, string variables
                ' such as NAME included. A token tried both here and in searchStringVar therefore
                ' gets a non-error result from at most one of them.
                Return VariableList.erb___ERROR_CODE
            End If
        End Function

        ''' <summary>
        ''' Maps a variable to a VarLimit tier, covering both numeric and string variables. Every
        ''' member that getStringVar or getNumericVar names has a case below, so VarLimit.Upper
        ''' comes back only for other members such as erb___ERROR_CODE. For example, erb_FLAG gives
        ''' Element10000, erb_STR gives Element20000 and erb_NAME gives Charactors.
        ''' </summary>
        Function getVarMaxElements(ByVal value As VariableList) As VarLimit
            Select Case value
                ' This tier mixes numeric arrays such as ABL, PALAM and EQUIP with the string
                ' arrays ABLNAME, EXPNAME, MARKNAME, RESULTS and SAVESTR. The tier therefore
                ' depends on the variable, not on its value type.
                Case VariableList.erb_ABL, _
                     VariableList.erb_BASE, _
                     VariableList.erb_EX, _
                     VariableList.erb_EXP, _
                     VariableList.erb_MARK, _
                     VariableList.erb_MAXBASE, _
                     VariableList.erb_NOWEX, _
                     VariableList.erb_PALAM, _
                     VariableList.erb_RELATION, _
                     VariableList.erb_SOURCE, _
                     VariableList.erb_STAIN, _
                     VariableList.erb_EQUIP, _
                     VariableList.erb_TEQUIP, _
                     VariableList.erb_ABLNAME, _
                     VariableList.erb_EXPNAME, _
                     VariableList.erb_MARKNAME, _
                     VariableList.erb_RESULTS, _
                     VariableList.erb_SAVESTR
                    Return VarLimit.Element100
                ' GOTJUEL and JUEL share this tier with PALAMNAME, while PALAM itself sits in the
                ' Element100 tier above.
                Case VariableList.erb_GOTJUEL, _
                     VariableList.erb_JUEL, _
                     VariableList.erb_PALAMNAME
                    Return VarLimit.Element200
                ' This is the largest group, holding all single-letter variables, RESULT, CFLAG,
                ' TALENT and the string arrays ITEMNAME and TALENTNAME. Select Case takes the
                ' first matching Case, so moving a member between lists changes its tier, and
                ' listing it twice would leave the later entry unused.
                Case VariableList.erb_A, _
                     VariableList.erb_ASSI, _
                     VariableList.erb_ASSIPLAY, _
                     VariableList.erb_B, _
                     VariableList.erb_BOUGHT, _
                     VariableList.erb_C, _
                     VariableList.erb_CFLAG, _
                     VariableList.erb_CHARANUM, _
                     VariableList.erb_COUNT, _
                     VariableList.erb_D, _
                     VariableList.erb_DAY, _
                     VariableList.erb_DOWN, _
                     VariableList.erb_E, _
                     VariableList.erb_EJAC, _
                     VariableList.erb_EXPLV, _
                     VariableList.erb_F, _
                     VariableList.erb_G, _
                     VariableList.erb_H, _
                     VariableList.erb_I, _
                     VariableList.erb_ITEM, _
                     VariableList.erb_ITEMSALES, _
                     VariableList.erb_J, _
                     VariableList.erb_K, _
                     VariableList.erb_L, _
                     VariableList.erb_LOSEBASE, _
                     VariableList.erb_M, _
                     VariableList.erb_MASTER, _
                     VariableList.erb_MONEY, _
                     VariableList.erb_N, _
                     VariableList.erb_NEXTCOM, _
                     VariableList.erb_NOITEM, _
                     VariableList.erb_O, _
                     VariableList.erb_P, _
                     VariableList.erb_PALAMLV, _
                     VariableList.erb_PBAND, _
                     VariableList.erb_PLAYER, _
                     VariableList.erb_PREVCOM, _
                     VariableList.erb_Q, _
                     VariableList.erb_R, _
                     VariableList.erb_RAND, _
                     VariableList.erb_RESULT, _
                     VariableList.erb_S, _
                     VariableList.erb_SELECTCOM, _
                     VariableList.erb_T, _
                     VariableList.erb_TALENT, _
                     VariableList.erb_TARGET, _
                     VariableList.erb_TIME, _
                     VariableList.erb_TFLAG, _
                     VariableList.erb_U, _
                     VariableList.erb_UP, _
                     VariableList.erb_V, _
                     VariableList.erb_W, _
                     VariableList.erb_X, _
                     VariableList.erb_Y, _
                     VariableList.erb_Z, _
                     VariableList.erb_ITEMNAME, _
                     VariableList.erb_TALENTNAME
                    Return VarLimit.Element1000
                ' FLAG alone gets Element10000, and STR alone gets Element20000 in the next case.
                Case VariableList.erb_FLAG
                    Return VarLimit.Element10000
                Case VariableList.erb_STR
                    Return VarLimit.Element20000
                ' ISASSI, NO, CALLNAME and NAME get the Charactors tier rather than one of the
                ' Element tiers.
                Case VariableList.erb_ISASSI, _
                     VariableList.erb_NO, _
                     VariableList.erb_CALLNAME, _
                     VariableList.erb_NAME
                    Return VarLimit.Charactors
                ' Only members missing from every list above reach this branch and get
                ' VarLimit.Upper; erb___ERROR_CODE, for instance, gives Upper.
                Case Else
                    Return VarLimit.Upper
            End Select
        End Function
        ''' <summary>
        ''' Returns True for variables that may appear without any index. For example, erb_A and
        ''' erb_MONEY give True, while erb_FLAG, erb_TALENT, erb_STR and erb_NAME give False. The
        ''' True list here matches the one in hasCharactorNumber member for member.
        ''' </summary>
        Function canWithoutMatrix(ByVal value As VariableList) As Boolean
            Select Case value
                ' Several members of the Element1000 tier in getVarMaxElements are absent here,
                ' such as DOWN, EXPLV, ITEM, LOSEBASE, NEXTCOM, PALAMLV, RAND, TFLAG and UP. They
                ' return False even though they share that tier with the single letters.
                Case VariableList.erb_A, _
                     VariableList.erb_ASSI, _
                     VariableList.erb_ASSIPLAY, _
                     VariableList.erb_B, _
                     VariableList.erb_BOUGHT, _
                     VariableList.erb_C, _
                     VariableList.erb_CHARANUM, _
                     VariableList.erb_COUNT, _
                     VariableList.erb_D, _
                     VariableList.erb_DAY, _
                     VariableList.erb_E, _
                     VariableList.erb_EJAC, _
                     VariableList.erb_F, _
                     VariableList.erb_G, _
                     VariableList.erb_H, _
                     VariableList.erb_I, _
                     VariableList.erb_J, _
                     VariableList.erb_K, _
                     VariableList.erb_L, _
                     VariableList.erb_M, _
                     VariableList.erb_MASTER, _
                     VariableList.erb_MONEY, _
                     VariableList.erb_N, _
                     VariableList.erb_NOITEM, _
                     VariableList.erb_O, _
                     VariableList.erb_P, _
                     VariableList.erb_PBAND, _
                     VariableList.erb_PLAYER, _
                     VariableList.erb_PREVCOM, _
                     VariableList.erb_Q, _
                     VariableList.erb_R, _
                     VariableList.erb_RESULT, _
                     VariableList.erb_S, _
                     VariableList.erb_SELECTCOM, _
                     VariableList.erb_T, _
                     VariableList.erb_TARGET, _
                     VariableList.erb_TIME, _
                     VariableList.erb_U, _
                     VariableList.erb_V, _
                     VariableList.erb_W, _
                     VariableList.erb_X, _
                     VariableList.erb_Y, _
                     VariableList.erb_Z
                    Return True
                ' Every string variable and every member that canDoubleMatrix accepts ends here,
                ' so no member is True in both functions.
                Case Else
                    Return False
            End Select

        End Function
        ''' <summary>
        ''' Returns True for exactly the same members as canWithoutMatrix, listed in the same order;
        ''' for example, erb_TARGET gives True in both and erb_CFLAG gives False in both. A member
        ''' added to one list and not the other makes the two functions disagree for it.
        ''' </summary>
        Function hasCharactorNumber(ByVal value As VariableList) As Boolean
            Select Case value
                Case VariableList.erb_A, _
                     VariableList.erb_ASSI, _
                     VariableList.erb_ASSIPLAY, _
                     VariableList.erb_B, _
                     VariableList.erb_BOUGHT, _
                     VariableList.erb_C, _
                     VariableList.erb_CHARANUM, _
                     VariableList.erb_COUNT, _
                     VariableList.erb_D, _
                     VariableList.erb_DAY, _
                     VariableList.erb_E, _
                     VariableList.erb_EJAC, _
                     VariableList.erb_F, _
                     VariableList.erb_G, _
                     VariableList.erb_H, _
                     VariableList.erb_I, _
                     VariableList.erb_J, _
                     VariableList.erb_K, _
                     VariableList.erb_L, _
                     VariableList.erb_M, _
                     VariableList.erb_MASTER, _
                     VariableList.erb_MONEY, _
                     VariableList.erb_N, _
                     VariableList.erb_NOITEM, _
                     VariableList.erb_O, _
                     VariableList.erb_P, _
                     VariableList.erb_PBAND, _
                     VariableList.erb_PLAYER, _
                     VariableList.erb_PREVCOM, _
                     VariableList.erb_Q, _
                     VariableList.erb_R, _
                     VariableList.erb_RESULT, _
                     VariableList.erb_S, _
                     VariableList.erb_SELECTCOM, _
                     VariableList.erb_T, _
                     VariableList.erb_TARGET, _
                     VariableList.erb_TIME, _
                     VariableList.erb_U, _
                     VariableList.erb_V, _
                     VariableList.erb_W, _
                     VariableList.erb_X, _
                     VariableList.erb_Y, _
                     VariableList.erb_Z
                    Return True
                ' Array-style variables such as FLAG and ABL, and all string variables, return
                ' False.
                Case Else
                    Return False
            End Select
        End Function
        ''' <summary>
        ''' Returns True for variables that accept two indices. None of its members is accepted by
        ''' canWithoutMatrix, so at most one of the two returns True for any member, and members
        ''' such as FLAG, ITEM or STR get False from both. In getVarMaxElements, most of these are
        ''' in the Element100 tier, with CFLAG and TALENT in Element1000 and GOTJUEL and JUEL in
        ''' Element200.
        ''' </summary>
        Function canDoubleMatrix(ByVal value As VariableList) As Boolean
            Select Case value
                Case VariableList.erb_ABL, _
                     VariableList.erb_BASE, _
                     VariableList.erb_CFLAG, _
                     VariableList.erb_EQUIP, _
                     VariableList.erb_EX, _
                     VariableList.erb_EXP, _
                     VariableList.erb_GOTJUEL, _
                     VariableList.erb_JUEL, _
                     VariableList.erb_MARK, _
                     VariableList.erb_MAXBASE, _
                     VariableList.erb_NOWEX, _
                     VariableList.erb_PALAM, _
                     VariableList.erb_RELATION, _
                     VariableList.erb_SOURCE, _
                     VariableList.erb_STAIN, _
                     VariableList.erb_TALENT, _
                     VariableList.erb_TEQUIP
                    Return True
                ' Any member not listed, including erb___ERROR_CODE and every string variable,
                ' gives False.
                Case Else
                    Return False
            End Select

        End Function

    End Structure


End Namespace
