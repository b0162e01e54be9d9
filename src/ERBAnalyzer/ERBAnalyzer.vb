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
