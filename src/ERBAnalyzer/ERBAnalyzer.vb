Namespace ERBAnalyzer
    ''' <summary>
    ''' 行の種類
    ''' </summary>
    Public Enum LineKind As Byte
        ''' <summary>空行</summary>
        NullLine = 0
        ''' <summary>コメント行</summary>
        CommentLine
        ''' <summary>関数行</summary>
        FunctionLine
        ''' <summary>属性行</summary>
        AttributeLine
        ''' <summary>ラベル行</summary>
        LabelLine
        ''' <summary>式中辞書行</summary>
        ExpressionLine
        ''' <summary>コマンド行</summary>
        CommandLine
        ''' <summary>解析エラー</summary>
        ErrorLine
    End Enum

    ''' <summary>
    ''' eraのコマンド一覧
    ''' </summary>
    Public Enum CommandList As Byte
        ''' <summary>@ADDCHARA</summary>
        erb_ADDCHARA = 0
        ''' <summary>@ADDSPCHARA</summary>
        erb_ADDSPCHARA
        ''' <summary>@BAR</summary>
        erb_BAR
        ''' <summary>@BARL</summary>
        erb_BARL
        ''' <summary>@BEGIN</summary>
        erb_BEGIN
        ''' <summary>@BREAK</summary>
        erb_BREAK
        ''' <summary>@CALL</summary>
        erb_CALL
        ''' <summary>@CONTINUE</summary>
        erb_CONTINUE
        ''' <summary>@DELCHARA</summary>
        erb_DELCHARA
        ''' <summary>@DRAWLINE</summary>
        erb_DRAWLINE
        ''' <summary>@GOTO</summary>
        erb_GOTO
        ''' <summary>@INPUT</summary>
        erb_INPUT
        ''' <summary>@INPUTS</summary>
        erb_INPUTS
        ''' <summary>@JUMP</summary>
        erb_JUMP
        ''' <summary>@LOADGAME</summary>
        erb_LOADGAME
        ''' <summary>@PRINT</summary>
        erb_PRINT
        ''' <summary>@PRINTC</summary>
        erb_PRINTC
        ''' <summary>@PRINTFORM Extension</summary>
        erb_PRINTFORM
        ''' <summary>@PRINTFORML Extension</summary>
        erb_PRINTFORML
        ''' <summary>@PRINTFORMS Extension</summary>
        erb_PRINTFORMS
        ''' <summary>@PRINTFORMSL Extension</summary>
        erb_PRINTFORMSL
        ''' <summary>@PRINTFORMSW Extension</summary>
        erb_PRINTFORMSW
        ''' <summary>@PRINTFORMW Extension</summary>
        erb_PRINTFORMW
        ''' <summary>@PRINTL</summary>
        erb_PRINTL
        ''' <summary>@PRINTS</summary>
        erb_PRINTS
        ''' <summary>@PRINTSL</summary>
        erb_PRINTSL
        ''' <summary>@PRINTSW</summary>
        erb_PRINTSW
        ''' <summary>@PRINTV</summary>
        erb_PRINTV
        ''' <summary>@PRINTVL</summary>
        erb_PRINTVL
        ''' <summary>@PRINTVW</summary>
        erb_PRINTVW
        ''' <summary>@PRINTW</summary>
        erb_PRINTW
        ''' <summary>@PRINT_ABL</summary>
        erb_PRINT_ABL
        ''' <summary>@PRINT_EXP</summary>
        erb_PRINT_EXP
        ''' <summary>@PRINT_ITEM</summary>
        erb_PRINT_ITEM
        ''' <summary>@PRINT_MARK</summary>
        erb_PRINT_MARK
        ''' <summary>@PRINT_PALAM</summary>
        erb_PRINT_PALAM
        ''' <summary>@PRINT_SHOPITEM</summary>
        erb_PRINT_SHOPITEM
        ''' <summary>@PRINT_TALENT</summary>
        erb_PRINT_TALENT
        ''' <summary>@PUTFORM</summary>
        erb_PUTFORM
        ''' <summary>@QUIT</summary>
        erb_QUIT
        ''' <summary>@RESTART</summary>
        erb_RESTART
        ''' <summary>@RETURN</summary>
        erb_RETURN
        ''' <summary>@SAVEGAME</summary>
        erb_SAVEGAME
        ''' <summary>@TIMES</summary>
        erb_TIMES
        ''' <summary>@UPCHECK</summary>
        erb_UPCHECK
        ''' <summary>@WAIT</summary>
        erb_WAIT
        ''' <summary>@IF</summary>
        erb_IF
        ''' <summary>@ELSEIF</summary>
        erb_ELSEIF
        ''' <summary>@ELSE</summary>
        erb_ELSE
        ''' <summary>@ENDIF</summary>
        erb_ENDIF
        ''' <summary>@SIF</summary>
        erb_SIF
        ''' <summary>@REPEAT</summary>
        erb_REPEAT
        ''' <summary>@REND</summary>
        erb_REND
        ''' <summary>@</summary>
        erb__ATMARK
        ''' <summary>$strings:</summary>
        erb__LABEL
        ''' <summary>#LATER:</summary>
        erb__LATER
        ''' <summary>#PRI:</summary>
        erb__PRI
        ''' <summary>#SINGLE:</summary>
        erb__SINGLE
        ''' <summary>%%を判定する特殊ルール</summary>
        erb___ERROR_CODE
    End Enum

    ''' <summary>
    ''' ERB中の変数一覧
    ''' </summary>
    Public Enum VariableList As Byte
        ''' <summary>A 数値型</summary>
        erb_A = 0
        ''' <summary>ABL 数値型</summary>
        erb_ABL
        ''' <summary>ASSI 数値型</summary>
        erb_ASSI
        ''' <summary>ASSIPLAY 数値型</summary>
        erb_ASSIPLAY
        ''' <summary>B 数値型</summary>
        erb_B
        ''' <summary>BASE 数値型</summary>
        erb_BASE
        ''' <summary>BOUGHT 数値型</summary>
        erb_BOUGHT
        ''' <summary>C 数値型</summary>
        erb_C
        ''' <summary>CFLAG 数値型</summary>
        erb_CFLAG
        ''' <summary>CHARANUM 数値型</summary>
        erb_CHARANUM
        ''' <summary>COUNT 数値型</summary>
        erb_COUNT
        ''' <summary>D 数値型</summary>
        erb_D
        ''' <summary>DAY 数値型</summary>
        erb_DAY
        ''' <summary>DOWN 数値型</summary>
        erb_DOWN
        ''' <summary>E 数値型</summary>
        erb_E
        ''' <summary>EJAC 数値型</summary>
        erb_EJAC
        ''' <summary>EQUIP 数値型</summary>
        erb_EQUIP
        ''' <summary>EX 数値型</summary>
        erb_EX
        ''' <summary>EXP 数値型</summary>
        erb_EXP
        ''' <summary>EXPLV 数値型</summary>
        erb_EXPLV
        ''' <summary>F 数値型</summary>
        erb_F
        ''' <summary>FLAG 数値型</summary>
        erb_FLAG
        ''' <summary>G 数値型</summary>
        erb_G
        ''' <summary>GOTJUEL 数値型</summary>
        erb_GOTJUEL
        ''' <summary>H 数値型</summary>
        erb_H
        ''' <summary>I 数値型</summary>
        erb_I
        ''' <summary>ISASSI 数値型</summary>
        erb_ISASSI
        ''' <summary>ITEM 数値型</summary>
        erb_ITEM
        ''' <summary>ITEMSALES 数値型</summary>
        erb_ITEMSALES
        ''' <summary>J 数値型</summary>
        erb_J
        ''' <summary>JUEL 数値型</summary>
        erb_JUEL
        ''' <summary>K 数値型</summary>
        erb_K
        ''' <summary>L 数値型</summary>
        erb_L
        ''' <summary>LOSEBASE 数値型</summary>
        erb_LOSEBASE
        ''' <summary>M 数値型</summary>
        erb_M
        ''' <summary>MARK 数値型</summary>
        erb_MARK
        ''' <summary>MASTER 数値型</summary>
        erb_MASTER
        ''' <summary>MAXBASE 数値型</summary>
        erb_MAXBASE
        ''' <summary>MONEY 数値型</summary>
        erb_MONEY
        ''' <summary>N 数値型</summary>
        erb_N
        ''' <summary>NEXTCOM 数値型</summary>
        erb_NEXTCOM
        ''' <summary>NO 数値型</summary>
        erb_NO
        ''' <summary>NOITEM 数値型</summary>
        erb_NOITEM
        ''' <summary>NOWEX 数値型</summary>
        erb_NOWEX
        ''' <summary>O 数値型</summary>
        erb_O
        ''' <summary>P 数値型</summary>
        erb_P
        ''' <summary>PALAM 数値型</summary>
        erb_PALAM
        ''' <summary>PALAMLV 数値型</summary>
        erb_PALAMLV
        ''' <summary>PBAND 数値型</summary>
        erb_PBAND
        ''' <summary>PLAYER 数値型</summary>
        erb_PLAYER
        ''' <summary>PREVCOM 数値型</summary>
        erb_PREVCOM
        ''' <summary>Q 数値型</summary>
        erb_Q
        ''' <summary>R 数値型</summary>
        erb_R
        ''' <summary>RAND 数値型</summary>
        erb_RAND
        ''' <summary>RELATION 数値型</summary>
        erb_RELATION
        ''' <summary>RESULT 数値型</summary>
        erb_RESULT
        ''' <summary>S 数値型</summary>
        erb_S
        ''' <summary>SELECTCOM 数値型</summary>
        erb_SELECTCOM
        ''' <summary>SOURCE 数値型</summary>
        erb_SOURCE
        ''' <summary>STAIN 数値型</summary>
        erb_STAIN
        ''' <summary>T 数値型</summary>
        erb_T
        ''' <summary>TALENT 数値型</summary>
        erb_TALENT
        ''' <summary>TARGET 数値型</summary>
        erb_TARGET
        ''' <summary>TEQUIP 数値型</summary>
        erb_TEQUIP
        ''' <summary>TIME 数値型</summary>
        erb_TIME
        ''' <summary>TFLAG 数値型</summary>
        erb_TFLAG
        ''' <summary>U 数値型</summary>
        erb_U
        ''' <summary>UP 数値型</summary>
        erb_UP
        ''' <summary>V 数値型</summary>
        erb_V
        ''' <summary>W 数値型</summary>
        erb_W
        ''' <summary>X 数値型</summary>
        erb_X
        ''' <summary>Y 数値型</summary>
        erb_Y
        ''' <summary>Z 数値型</summary>
        erb_Z
        ''' <summary>ABLNAME 文字列型</summary>
        erb_ABLNAME
        ''' <summary>CALLNAME 文字列型</summary>
        erb_CALLNAME
        ''' <summary>EXPNAME 文字列型</summary>
        erb_EXPNAME
        ''' <summary>ITEMNAME 文字列型</summary>
        erb_ITEMNAME
        ''' <summary>MARKNAME 文字列型</summary>
        erb_MARKNAME
        ''' <summary>NAME 文字列型</summary>
        erb_NAME
        ''' <summary>PALAMNAME 文字列型</summary>
        erb_PALAMNAME
        ''' <summary>RESULTS 文字列型</summary>
        erb_RESULTS
        ''' <summary>SAVESTR 文字列型</summary>
        erb_SAVESTR
        ''' <summary>STR 文字列型</summary>
        erb_STR
        ''' <summary>TALENTNAME 文字列型</summary>
        erb_TALENTNAME
        ''' <summary>変数ではない</summary>
        erb___ERROR_CODE
    End Enum

    ''' <summary>
    ''' 変数の型
    ''' </summary>
    Friend Enum VarType As Byte
        ''' <summary>数字型</summary>
        Digits
        ''' <summary>文字型</summary>
        Strings
        ''' <summary>構造体型・参照型</summary>
        Both
    End Enum

    ''' <summary>
    ''' ERB中の定数
    ''' </summary>
    Public Enum VarLimit As Integer
        ''' <summary>変数の最大値</summary>
        Upper = 2147483647
        ''' <summary>変数の最小値</summary>
        Lower = -2147483647
        ''' <summary>キャラデータ配列要素数</summary>
        Charactors = 16384
        ''' <summary>一次元目の要素数</summary>
        Element100 = 98
        ''' <summary>一次元目の要素数</summary>
        Element200 = 198
        ''' <summary>一次元目の要素数</summary>
        Element1000 = 998
        ''' <summary>一次元目の要素数</summary>
        Element10000 = 9998
        ''' <summary>一次元目の要素数</summary>
        Element20000 = 19998
    End Enum

End Namespace
