' Classifies one line of ERB script text and collects Japanese diagnostic messages for it, all
' appended to one shared list instead of being returned. The constructor sets defaults and hands
' the line to AnalizeLine, which trims it and then tries, in order, the first-character forms
' (comment, @ function, $ label, # attribute), a command-table lookup with per-command argument
' checkers, and finally assignment parsing. Expressions are tokenised by SeparateTerm, checked and
' re-joined with single spaces by RewriteExpression, and each operand goes to IsVar, which
' collapses parenthesised subscripts and checks names and subscript ranges against the
' ERB_Database tables. The three constructor flags decide which checks run, and state such as
' m_isStringExpression is set early in the walk and read later in it.
Namespace ERBAnalyzer
''ERBファイルの内の一行に付いての情報が詰まったデータ
Public Structure ERBLineData
    ''' <summary>
    ''' Classification result; the constructor starts it at ErrorLine and each accepting path
    ''' overwrites it, so a line no path accepts keeps ErrorLine.
    ''' </summary>
    Private m_kind As LineKind
    ''' <summary>
    ''' Matched command; it stays erb___ERROR_CODE unless a command, @, $ or recognised # line sets
    ''' it, so attribute lines with an unknown name and assignment lines keep the error code.
    ''' </summary>
    Private m_command As CommandList
    ''' <summary>
    ''' Argument text as stored by the matching path: @ and $ lines keep the text after the prefix,
    ''' PRINT and FORM commands keep original case, and other commands store it uppercased.
    ''' </summary>
    Private m_argument As String
    ''' <summary>
    ''' Set only for IF, ELSEIF and SIF conditions and for assignment lines; for assignments it
    ''' holds the whole trimmed line, rewritten with single spaces when expression checking is on.
    ''' </summary>
    Private m_expression As String

    ''' <summary>
    ''' Shared sink for every diagnostic. Checkers append messages here and return a Boolean, and
    ''' IsGoodExpression compares its Count before and after, so any helper that adds a message
    ''' marks the surrounding expression as bad.
    ''' </summary>
    Private m_errorList As List(Of String)
    ''' <summary>
    ''' When False, the argument checkers in IsCommand are skipped and only the argument text is
    ''' stored.
    ''' </summary>
    Private m_canCheckArguments As Boolean
    ''' <summary>
    ''' Gates RewriteExpression for IF-family conditions and RewriteAssignExpression for
    ''' assignments; when False, the stored text is left unrewritten.
    ''' </summary>
    Private m_canCheckExpressions As Boolean

    ''' <summary>
    ''' When True, whole lines are uppercased through MakeUppered, which warns about lowercase,
    ''' instead of a silent ToUpper, and the trailing-blank and == assignment warnings are enabled.
    ''' Some MakeUppered calls, such as those for @ and $ names, run regardless of this flag.
    ''' </summary>
    Private m_canCheckDetails As Boolean
    ''' <summary>
    ''' Starts at -1; IsVar sets it to the number of "(" characters in the first variable containing
    ''' ":(", and PickOutFromParens lowers it toward 0 for each pair removed. No method in this
    ''' structure sets it back to -1, so only the first such variable of a line is recorded.
    ''' </summary>
    Private m_recursive As Integer
    ''' <summary>
    ''' Copy of that first ":(" variable text, taken at the same moment m_recursive is set.
    ''' </summary>
    Private m_VarOriginal As String
    ''' <summary>
    ''' Becomes True once IsStringVar accepts a name; the assignment path checks the left side first
    ''' and then reads this flag to treat the right side as plain text instead of a numeric
    ''' expression.
    ''' </summary>
    Private m_isStringExpression As Boolean

    ''' <summary>
    ''' Command and variable tables; a new instance is created for every analysed line by the
    ''' constructor.
    ''' </summary>
    Private m_ERB_Database As ERB_Database

#Region "プロパティ"
    ''行の種類ID
    Public ReadOnly Property kind() As LineKind
        Get
            Return m_kind
        End Get
    End Property

    ''行の命令ID
    Public ReadOnly Property command() As CommandList
        Get
            Return Me.m_command
        End Get
    End Property

    ''引数や代入文の左辺を格納(必要な場合)
    Public ReadOnly Property argument() As String
        Get
            ' VB's = treats Nothing and "" alike, so lines that never set the field, such as
            ' comments, report "" rather than Nothing.
            If Me.m_argument = Nothing Then Return ""
            Return Me.m_argument
        End Get
    End Property

    ''式(必要な場合は代入先を含む)
    Public ReadOnly Property expression() As String
        Get
            ' Same Nothing-to-"" rule as argument; only conditions and assignments ever fill this
            ' field.
            If Me.m_expression = Nothing Then Return ""
            Return Me.m_expression
        End Get
    End Property

    ''エラーが発生していたら格納されている
    Public ReadOnly Property errorlist() As List(Of String)
        Get
            ' Returns the live List held by the field, so callers that add or remove entries
            ' change this line's results. A default-initialised ERBLineData that skipped the
            ' constructor holds Nothing here, and copies of the structure share one List.
            Return Me.m_errorList
        End Get
    End Property
#End Region

#Region "始まりはここから"
    ''Structureを用いる場合にはコンストラクタを作らずにはいられない・・・
    ''引数に渡された行について解析を行う
    Public Sub New(ByVal line As String, ByVal canCheckArg As Boolean, ByVal canCheckExp As Boolean, ByVal canCheckDet As Boolean)
        ' Structures cannot use instance field initialisers, so every field the analysis reads is
        ' set here before AnalizeLine runs; m_kind and m_command start at their error values and
        ' only a successful path raises them.
        Me.m_canCheckArguments = canCheckArg
        Me.m_canCheckExpressions = canCheckExp
        Me.m_canCheckDetails = canCheckDet
        ' -1 means no ":(" variable has been seen yet; IsVar tests for exactly this value.
        Me.m_recursive = -1
        Me.m_isStringExpression = False

        Me.m_errorList = New List(Of String)
        Me.m_ERB_Database = New ERB_Database
        Me.m_command = CommandList.erb___ERROR_CODE
        Me.m_kind = LineKind.ErrorLine

        AnalizeLine(line)
    End Sub

    ''行の解析を開始する
    Private Sub AnalizeLine(ByVal line As String)
        ' readLine takes its argument ByRef, so the trimmed text replaces line for every later
        ' step. Example: a tab-indented "PRINT x" ending in CR LF becomes "PRINT x".
        readLine(line)

        ' A line that was blank or only indentation ends here as NullLine, before any prefix or
        ' command lookup.
        If String.Equals(line, "") Then
            Me.m_kind = LineKind.NullLine
            Exit Sub
        End If

        If IsUniqueCommand(line) Then Exit Sub      'この時点で行の種類が確定

        If IsCommand(line) Then Exit Sub            '命令行に分類可能なら分類し、ここで終了

        ' Uppercasing is delayed until after IsCommand so that PRINT and FORM arguments keep their
        ' original case; everything from here on sees uppercase letters only.
        If Me.m_canCheckDetails Then
            line = MakeUppered(line)            '大文字小文字の使い分けチェック
        Else
            line = line.ToUpper
        End If

        If IsSubstitute(line) Then Exit Sub         'ここで代入文処理に入り、代入文処理に行きついていれば代入文と判別される

        'ここまでコメントか命令、代入式に該当していなければ種類不明であり、即エラー
        Me.m_errorList.Add("種類が不明な行です。誤字脱字、スペースの入れ忘れ等がないか確認してください。")
        ' Reached only when no prefix, command, = or | sign matched; the kind is set again because
        ' IsUniqueCommand can leave NullLine behind while still returning False.
        Me.m_kind = LineKind.ErrorLine
    End Sub

    ''不要文字列の除去
    Private Sub readLine(ByRef Line As String)
        Dim leftTrim As Integer = Line.TrimStart(CChar(" "), CChar(vbTab)).Length
        Line = Line.TrimStart(CChar(" "), CChar("　"), CChar(vbTab))
        If leftTrim > Line.Length Then Me.m_errorList.Add("インデントに全角スペースを使うことはできません。")
        ' Only CR and LF are removed at the end; trailing spaces and tabs stay so IsSubstitute can
        ' warn about them.
        Line = Line.TrimEnd(CChar(vbCr), CChar(vbLf))
    End Sub

    ''命令コマンドを大文字に変換する
    Private Function MakeUppered(ByVal Line As String) As String
        ' Returns the uppercased text and, as a side effect, adds the lowercase warning whenever
        ' uppercasing changed something; callers that ignore the return value use it purely for
        ' that warning.
        If String.Equals(Line, "") Then Return Line

        Dim beforeLine As String = Line
        Line = Line.ToUpper
        If Not String.Equals(beforeLine, Line) Then Me.m_errorList.Add("命令に小文字を混在させないでください。")

        Return Line
    End Function
#End Region

#Region "コメント/ラベル/属性行判別"
    ''Like演算子を用いて行種類の判別
    Private Function IsUniqueCommand(ByVal line As String) As Boolean
        ' Decides by the first character only; True means the line is fully classified and
        ' AnalizeLine stops.
        If String.Equals(line, "") Then Return False

        Select Case line.Chars(0)
            ' Nothing as a Char is ChrW(0); this case sets NullLine but has no Return, so the
            ' function still returns False and the line goes on to command matching.
            Case Nothing
                Me.m_kind = LineKind.NullLine

            Case ";"c
                Me.m_kind = LineKind.CommentLine
                Return True

            Case "@"c
                ' Full-width spaces become ASCII spaces before the name is cut, so GetCommand
                ' splits at them.
                line = ReplaceDblSizeSpace(line)
                Dim funcName As String = GetCommand(line)
                ' GetCommand returns the text up to the first blank, so any difference from the
                ' whole line means something follows the name, e.g. "@EVENT X" gives "@EVENT".
                If Not String.Equals(funcName, line) Then _
                    Me.m_errorList.Add("@の後に空白文字を入れたり、引数を与えてはいけません。")
                If String.Equals(funcName, "") Then _
                    Me.m_errorList.Add("@には必ず文字列を続けてください。")
                ' The uppercased name is not stored; the call only adds the lowercase warning, and
                ' m_argument keeps the original case.
                funcName = MakeUppered(funcName)               '大文字チェック
                Me.m_command = CommandList.erb__ATMARK
                ' Everything after the @, including any text after a blank, is stored as the
                ' argument.
                Me.m_argument = line.Substring(1)
                Me.m_kind = LineKind.FunctionLine
                Return True

            Case "$"c
                line = ReplaceDblSizeSpace(line)
                Dim labelName As String = GetCommand(line)
                If Not String.Equals(labelName, line) Then _
                    Me.m_errorList.Add("$の後に空白文字を入れたり、引数を与えてはいけません。")
                If String.Equals(labelName, "") Then _
                    Me.m_errorList.Add("$には必ず文字列を続けてください。")
                labelName = MakeUppered(labelName)
                Me.m_command = CommandList.erb__LABEL
                Me.m_argument = line.Substring(1)
                Me.m_kind = LineKind.LabelLine
                Return True

            Case "#"c
                line = ReplaceDblSizeSpace(line)
                Dim defineName As String = GetCommand(line)
                If Not String.Equals(defineName, line) Then _
                    Me.m_errorList.Add("#の後に空白文字を入れたり、引数を与えてはいけません。")
                ' GetCommand always keeps the leading #, so a bare # line compares equal to "#"
                ' here.
                If String.Equals(defineName, "#") Then
                    Me.m_errorList.Add("#には必ず文字列を続けてください。")
                Else
                    ' Matching uses the name as written, before MakeUppered, so only the uppercase
                    ' spellings select a command; an unrecognised name leaves m_command at
                    ' erb___ERROR_CODE while the line is still classified as an attribute.
                    Select Case defineName
                        Case "#LATER" : Me.m_command = CommandList.erb__LATER
                        Case "#PRI" : Me.m_command = CommandList.erb__PRI
                        Case "#SINGLE" : Me.m_command = CommandList.erb__SINGLE
                        Case Else : Me.m_errorList.Add(defineName & " は定義されていない性質です。")
                    End Select
                End If
                defineName = MakeUppered(defineName)
                Me.m_kind = LineKind.AttributeLine
                Return True

        End Select

        Return False
    End Function

    ''全角スペースを半角スペースに置換する 置換が行われた場合には警告文をリストに加える
    Private Function ReplaceDblSizeSpace(ByVal line As String) As String
        ' Each full-width space U+3000 becomes one ASCII space.
        Dim replace As String = line.Replace("　", " ")
        If line.Length > replace.Length Then Me.m_errorList.Add("文字列を扱う変数や命令以外に全角スペースを含めてはいけません。")
        Return replace
    End Function

    ''行のコマンドを切り取る
    Private Function GetCommand(ByVal line As String) As String
        Dim splitChars As Char()
        splitChars = {" "c, CChar(vbTab)}
        ' First ASCII space or tab; a full-width space earlier than it, or with no ASCII blank at
        ' all, becomes the cut point and is reported.
        Dim splitIdx As Integer = line.IndexOfAny(splitChars)

        Dim blankDblIdx As Integer = line.IndexOf("　")
        If -1 < blankDblIdx AndAlso (splitIdx = -1 OrElse blankDblIdx < splitIdx) Then
            Me.m_errorList.Add("区切り文字に全角スペースを使わないでください")
            splitIdx = blankDblIdx
        End If

        ' A cut at position 0 or no blank at all returns the whole line, so callers detect
        ' trailing text by comparing the result with the input. Example: "PRINTL" returns
        ' "PRINTL", "IF A" returns "IF".
        If 0 < splitIdx Then Return line.Substring(0, splitIdx)
        Return line
    End Function
#End Region

#Region "命令行判別"
    ''命令を見つけ出し、解析する
    Private Function IsCommand(ByVal line As String) As Boolean
        ' The argument begins one character after the command, skipping exactly one separator;
        ' extra blanks stay at its front. Example: "PRINT  hi" gives "PRINT" and " hi".
        Dim cmdString As String = GetCommand(line)
        Dim argumentString As String = ""
        If Not String.Equals(cmdString, line) Then argumentString = line.Substring(cmdString.Length + 1)

        ' The lookup uses an uppercased copy so lowercase commands are still recognised; the case
        ' warning is added separately on each branch.
        Dim matchCmd As CommandList = Me.m_ERB_Database.searchERBCommand(cmdString.ToUpper())
        Select Case matchCmd
            ' Plain PRINT commands accept any text, so the argument is stored unchecked, keeping
            ' its case and full-width spaces.
            Case CommandList.erb_PRINT, CommandList.erb_PRINTC, CommandList.erb_PRINTL, _
                 CommandList.erb_PRINTW
                '引数が取れない命令はスキップする
                cmdString = MakeUppered(cmdString)
                ' The second lookup uses the same uppercase text, so it yields matchCmd again.
                Me.m_command = Me.m_ERB_Database.searchERBCommand(cmdString)
                Me.m_argument = argumentString
                Me.m_kind = LineKind.CommandLine
                Return True

            Case CommandList.erb_PRINTFORM, CommandList.erb_PRINTFORML, _
                 CommandList.erb_PRINTFORMW, CommandList.erb_PUTFORM
                'FORM系の文字列はシンタックスチェックを掛けるのが難しい
                If Me.m_canCheckArguments Then IsArgFORM(argumentString)
                cmdString = MakeUppered(cmdString)               '大文字チェック
                Me.m_command = Me.m_ERB_Database.searchERBCommand(cmdString)
                Me.m_argument = argumentString
                Me.m_kind = LineKind.CommandLine
                Return True

            Case Else
                ' All remaining commands work on an uppercased argument with full-width spaces
                ' replaced. This block also runs when matchCmd is erb___ERROR_CODE, so a case
                ' warning from MakeUppered can be recorded before IsCommand returns False.
                argumentString = ReplaceDblSizeSpace(argumentString)
                If Me.m_canCheckDetails Then
                    line = MakeUppered(line)
                Else    '無条件で大文字に置き換える
                    line = line.ToUpper
                End If
                argumentString = argumentString.ToUpper
                Select Case matchCmd '頭の文字列がコマンドであった場合、当該行がコマンドかどうかを判定する
                    '条件式
                    Case CommandList.erb_IF, CommandList.erb_ELSEIF, CommandList.erb_SIF
                        ' With expression checking on, both fields receive the rewritten form,
                        ' tokens joined by single spaces, e.g. "A==1" becomes "A == 1"; otherwise
                        ' both keep the raw uppercased text.
                        If Me.m_canCheckExpressions Then
                            argumentString = RewriteExpression(argumentString)
                        End If
                        Me.m_argument = argumentString
                        Me.m_expression = argumentString

                        '文字列変数への代入
                    Case CommandList.erb_PRINTFORMS, CommandList.erb_PRINTFORMSL, _
                         CommandList.erb_PRINTFORMSW, CommandList.erb_PRINTS, _
                         CommandList.erb_PRINTSL, CommandList.erb_PRINTSW
                        ' The whole argument must name a string variable, checked through IsVar
                        ' with VarType.Strings.
                        If Me.m_canCheckArguments Then IsVar(argumentString, VarType.Strings)
                        Me.m_argument = argumentString

                        '複数入力可能命令
                    Case CommandList.erb_RETURN
                        If Me.m_canCheckArguments Then IsArgRETURN(argumentString)
                        Me.m_argument = argumentString

                    Case CommandList.erb_ADDCHARA, CommandList.erb_ADDSPCHARA, _
                         CommandList.erb_DELCHARA, CommandList.erb_REPEAT
                        ' IsGoodExpression only reports whether new messages appeared; the stored
                        ' argument is not rewritten.
                        If Me.m_canCheckArguments Then IsGoodExpression(argumentString)
                        Me.m_argument = argumentString

                    Case CommandList.erb_PRINTV, CommandList.erb_PRINTVL, _
                         CommandList.erb_PRINTVW
                        If Me.m_canCheckArguments Then IsArgPRINTV(argumentString)
                        Me.m_argument = argumentString

                        '対象を選択する命令
                    Case CommandList.erb_PRINT_ABL, CommandList.erb_PRINT_EXP, CommandList.erb_PRINT_MARK, _
                         CommandList.erb_PRINT_PALAM, CommandList.erb_PRINT_TALENT
                        ' The argument is already uppercase here, so IsCharaNum's keyword list
                        ' matches regardless of how the script spelled the case.
                        If Me.m_canCheckArguments Then IsCharaNum(argumentString)
                        Me.m_argument = argumentString

                        'function呼び出し命令
                    Case CommandList.erb_CALL, CommandList.erb_GOTO, CommandList.erb_JUMP
                        If Me.m_canCheckArguments Then IsArgFunction(argumentString)
                        Me.m_argument = argumentString

                        'BARコマンド
                    Case CommandList.erb_BAR, CommandList.erb_BARL
                        If Me.m_canCheckArguments Then IsArgBAR(argumentString)
                        Me.m_argument = argumentString

                        'Timesコマンド
                    Case CommandList.erb_TIMES
                        If Me.m_canCheckArguments Then IsArgTIMES(argumentString)
                        Me.m_argument = argumentString

                        'Beginコマンド
                    Case CommandList.erb_BEGIN
                        If Me.m_canCheckArguments Then IsArgBEGIN(argumentString)
                        Me.m_argument = argumentString

                        '引数を取らないコマンド
                    Case CommandList.erb_BREAK, CommandList.erb_CONTINUE, _
                         CommandList.erb_DRAWLINE, CommandList.erb_INPUT, _
                         CommandList.erb_INPUTS, CommandList.erb_LOADGAME, _
                         CommandList.erb_PRINT_ITEM, CommandList.erb_PRINT_SHOPITEM, _
                         CommandList.erb_QUIT, CommandList.erb_RESTART, _
                         CommandList.erb_SAVEGAME, CommandList.erb_UPCHECK, _
                         CommandList.erb_WAIT, CommandList.erb_ELSE, CommandList.erb_ENDIF, _
                         CommandList.erb_REND

                        ' Only an empty argument passes; since one separator is skipped, "WAIT "
                        ' passes but "WAIT  " with two blanks does not.
                        If Not String.Equals(argumentString, "") Then _
                            Me.m_errorList.Add(cmdString & " の後ろに空白文字を入れたり、引数を与えたりしないでください。")

                    ' Not a known command; AnalizeLine goes on to try assignment parsing.
                    Case CommandList.erb___ERROR_CODE       'コマンドでない場合には終了する
                        Return False

                End Select
                ' Commands matched but not listed in any case above also reach here, with
                ' m_argument left unset.
                Me.m_command = matchCmd
                Me.m_kind = LineKind.CommandLine
                Return True
        End Select
    End Function
#End Region

#Region "代入文判別"
    ''代入文であるなら解析を行う
    Private Function IsSubstitute(ByVal line As String) As Boolean
        Dim substituteChars As Char()
        substituteChars = {"="c, "|"c}
        ' Any = or | makes the line an assignment candidate; lines without either fall through to
        ' the unknown-kind message.
        If line.IndexOfAny(substituteChars) = -1 Then Return False '代入記号を含まない場合には代入文ではない

        '代入文であるので、Commandは無視し全ての文字列を数式と判断する
        Dim expression As String = line

        Dim trimmedExpression As String = expression.TrimEnd(" "c, vbTab)
        ' Trailing blanks survive readLine, which strips only CR and LF, so they are detected by
        ' comparing lengths here.
        If Me.m_canCheckDetails AndAlso trimmedExpression.Length < line.Length Then
            Me.m_errorList.Add("数式の末尾に余計な空白が入っています。")
        End If

        If Me.m_canCheckExpressions Then trimmedExpression = RewriteAssignExpression(trimmedExpression)

        ' Holds the whole assignment, left side and operator included, rewritten as "left op
        ' right" when expression checking is on.
        Me.m_expression = trimmedExpression
        ' The kind stays ErrorLine even here; returning True is what stops AnalizeLine from adding
        ' the unknown-kind message.
        Me.m_kind = LineKind.ErrorLine
        Return True
    End Function
#End Region

#Region "引数形式確認用別パーサー"
    ''関数呼び出しや出力用関数に用いられているFORM中の文字列をチェックする
    Private Function IsArgFORM(ByVal argument As String) As Boolean
        Dim leftBraceIdx As Integer = 0
        Dim rightBraceIdx As Integer = 0

        ' Each pass takes the first } and the nearest { before it, an innermost pair, checks its
        ' content as a numeric expression and cuts the pair out, until no braces remain. Example:
        ' "A{X+1}B{Y}" checks X+1, then Y, and leaves "AB".
        Do
            rightBraceIdx = argument.IndexOf("}")
            If 0 <= rightBraceIdx Then
                leftBraceIdx = argument.LastIndexOf("{", rightBraceIdx)
            Else
                leftBraceIdx = argument.LastIndexOf("{")
            End If

            ' Exactly one kind of brace present, or a } with no { before it, counts as an
            ' unbalanced pair.
            If (leftBraceIdx = -1) Xor (rightBraceIdx = -1) Then
                Me.m_errorList.Add("数値型変数を組み込む括弧対 { ～ } が正しく使われていません。")
                Return False
            End If

            If leftBraceIdx = -1 AndAlso rightBraceIdx = -1 Then Exit Do

            Dim validString As String = argument.Substring(leftBraceIdx + 1, rightBraceIdx - leftBraceIdx - 1)
            ' FORM arguments still have their original case, so MakeUppered both uppercases the
            ' brace content and warns about lowercase in it.
            validString = MakeUppered(validString)
            ' The first bad piece stops the scan; later pieces are not checked.
            If Not IsGoodExpression(validString) Then Return False
            argument = argument.Substring(0, leftBraceIdx) & argument.Substring(rightBraceIdx + 1)
        Loop

        Dim percentIdx As Integer = 0
        Do
            ' After braces are gone, % characters pair up left to right and each enclosed text
            ' must be a string variable. Example: "%NAME%!" checks NAME and leaves "!".
            percentIdx = argument.IndexOf("%")
            If percentIdx = -1 Then Exit Do

            rightBraceIdx = argument.IndexOf("%", percentIdx + 1)
            ' An odd number of % leaves the last one without a partner.
            If rightBraceIdx = -1 Then
                Me.m_errorList.Add("文字列型変数を組み込む記号対 % ～ % が正しく使われていません。")
                Return False
            End If

            Dim validString As String = argument.Substring(percentIdx + 1, rightBraceIdx - percentIdx - 1)
            validString = MakeUppered(validString)
            If Not IsVar(validString, VarType.Strings) Then Return False
            argument = argument.Substring(0, percentIdx) & argument.Substring(rightBraceIdx + 1)
        Loop

        Return True
    End Function

    ''ReturnコマンドはReturn式と呼ばれる式を引数に取る。ただし空の場合は0が返るようであるので許可する。
    Private Function IsArgRETURN(ByVal argument As String) As Boolean
        ' An empty argument adds an informational message but still returns True.
        If String.Equals(argument, "") Then
            Me.m_errorList.Add("【擬似エラー】RETURNに引数を与えない場合は数字の[0]が返ります。")
        Else
            ' Only signed integers pass; a decimal point makes IsNumericString add its own message
            ' before this one, while letters or variable names are rejected silently there and get
            ' only this message.
            If Not IsNumericString(argument, False) Then
                Me.m_errorList.Add("RETURNには整数以外の引数を与えることはできません。")
                Return False
            End If
        End If

        Return True
    End Function

    ''数字でない引数を受け付ける命令用関数
    Private Function IsArgPRINTV(ByVal argument As String) As Boolean
        ' Each comma-separated item is either a literal starting with an apostrophe, accepted
        ' unchecked, or a numeric expression; an empty item, as in "A,,B", is an error. Commas
        ' inside a literal also split it.
        For Each val As String In argument.Split(","c)
            Dim trimmedVal As String = val.Trim(" "c, vbTab)
            ' ChrW(0) stands for an empty item so one Select can test both cases.
            Select Case If(trimmedVal = "", ChrW(0), trimmedVal.Chars(0))
                Case "'"c

                Case Is = ChrW(0)
                    Me.m_errorList.Add("コンマの前後は変数か、アポストロフィ( ' )から始まる文字列のどちらかのみです。")
                    Return False

                Case Else
                    ' The untrimmed item is passed on; SeparateTerm drops the surrounding blanks
                    ' anyway.
                    If Not IsGoodExpression(val) Then Return False
            End Select
        Next

        Return True
    End Function

    ''人を選択する命令用関数
    Private Function IsCharaNum(ByVal argument As String) As Boolean
        Dim spaceChars As Char()
        spaceChars = {" "c, CChar(vbTab)}
        If 0 <= argument.IndexOfAny(spaceChars) Then
            Me.m_errorList.Add("この命令に引数を複数渡してはいけません。")
            Return False
        End If

        ' Only these three keywords pass; numbers and variables are rejected.
        Select Case argument
            Case "ASSI", "PLAYER", "TARGET"

            Case Else
                Me.m_errorList.Add("この命令に使えない引数です。")
                Return False
        End Select

        Return True
    End Function

    ''関数名を引数に取る命令コマンドの引数チェック用関数
    Private Function IsArgFunction(ByVal argument As String) As Boolean
        Dim spaceChars As Char()
        spaceChars = {" "c, CChar(vbTab)}
        ' Only the absence of blanks is checked; the name itself is not looked up.
        If 0 <= argument.IndexOfAny(spaceChars) Then
            Me.m_errorList.Add("この命令に引数を複数渡してはいけません。")
            Return False
        End If
        Return True
    End Function

    ''BARコマンドの引数形式をチェック
    Private Function IsArgBAR(ByVal argument As String) As Boolean

        '3つのパラメータに分割
        Dim params As String() = argument.Split(","c)
        ' The split is on every comma, so exactly three parts are required; "A,B" or "A,B,C,D"
        ' fail here.
        If Not params.Length = 3 Then
            Me.m_errorList.Add("BAR(L) [数値型変数] , [最大値] , [長さ] の書式になっているか確認してください。")
            Return False
        End If

        'パラメータ1は数値変数名
        If Not Me.IsVar(params(0).Trim(" "c, vbTab), VarType.Digits) Then
            ' IsVar with Digits also accepts a plain number constant, so the first two parts may
            ' be numbers; IsVar may add its own message before this one.
            Me.m_errorList.Add("BAR(L)の一番目の引数は数値型配列です。")
            Return False
        End If

        'パラメータ2は数値変数名
        If Not Me.IsVar(params(1).Trim(" "c, vbTab), VarType.Digits) Then
            Me.m_errorList.Add("BAR(L)の二番目の引数は数値型配列です。")
            Return False
        End If

        'パラメータ3は数値
        If Not Me.IsNumericString(params(2).Trim(" "c, vbTab), False) Then
            ' No range is passed to IsNumericString, so any signed integer length passes.
            Me.m_errorList.Add("BAR(L)の三番目の引数は整数の数字です。")
            Return False
        End If

        Return True
    End Function

    ''TIMESコマンドの引数形式をチェック
    Private Function IsArgTIMES(ByVal argument As String) As Boolean

        '2つのパラメータに分割
        Dim params As String() = argument.Split(","c)
        If Not params.Length = 2 Then
            Me.m_errorList.Add("TIMES [数値型変数] , [小数値] の書式になっているか確認してください。")
            Return False
        End If

        'パラメータ1は数値変数名
        If Not Me.IsVar(params(0).Trim(" "c, vbTab), VarType.Digits) Then
            Me.m_errorList.Add("TIMESの一番目の引数は数値型変数です。")
            Return False
        End If

        'パラメータ2は小数数値
        If Not Me.IsNumericString(params(1).Trim(" "c, vbTab), True) Then
            ' The decimal flag is True here, unlike BAR, so a value such as "0.8" passes.
            Me.m_errorList.Add("TIMESの二番目の引数は小数の数字です。")
            Return False
        End If

        Return True
    End Function

    ''Beginコマンドの引数チェック
    Private Function IsArgBEGIN(ByVal argument As String) As Boolean
        ' GetCommand returns less than the whole text only when a blank follows the first word,
        ' which marks a second argument.
        If argument <> GetCommand(argument) Then
            Me.m_errorList.Add("BEGINがもてる引数は一つだけです。")
        Else
            Select Case argument
                Case "TRAIN", "AFTERTRAIN", "ABLUP", "TURNEND", "SHOP"
                    Return True
                Case Else
                    ' This path and the multi-argument one end without a Return, so the function
                    ' yields the Boolean default False.
                    Me.m_errorList.Add(argument & "はBEGINの引数として使えない文字列です。")
            End Select
        End If

    End Function
#End Region

#Region "代入文の直列化"
    ''代入式の場合に、代入コマンドを切り取り直列化を行っていく
    Private Function RewriteAssignExpression(ByVal line As String) As String
        '全体スキャンして演算子をいれる

        ''行の中の[=][|]群を切り取る (思ったより代入記号の位置は早い)
        Dim substituteChars As Char() = {"="c, "|"c}
        ' The first = or | marks the operator. Example: in "A += 1" it finds the = at index 3.
        Dim subIdx As Integer = line.IndexOfAny(substituteChars)
        ' Index 0 means nothing precedes the operator; IsSubstitute, the only caller, has already
        ' found one of these characters, so -1 is not expected.
        If subIdx < 1 Then
            Me.m_errorList.Add("代入式のようですが、左辺を認識できません。")
            Return line
        End If
        Dim assignChar As String = line.Substring(subIdx, 1)
        If String.Equals(assignChar, "=") Then
            ' A preceding arithmetic or bitwise character makes a two-character compound operator
            ' and moves subIdx back onto it. Example: "A += 1" gives subIdx 2 and assignChar "+=".
            Select Case line.Chars(subIdx - 1)
                Case "%"c, "&"c, "*"c, "+"c, "-"c, "/"c, "|"c
                    '複合代入演算子パターン。式全体を超分解するのを防ぐため、代入演算子とみなす
                    If subIdx = 1 Then      '式の先頭に立つことはできない
                        Me.m_errorList.Add("代入式のようですが、左辺を認識できません。")
                        Return line
                    Else
                        subIdx -= 1
                        assignChar = line.Substring(subIdx, 2)
                    End If

            End Select
        ElseIf subIdx + 2 < line.Length AndAlso
            line.Chars(subIdx + 1) = "="c Then
            ' When the first operator character is |, a following = makes "|="; this branch needs
            ' at least one more character after that pair.
            assignChar = line.Substring(subIdx, 2)
        End If

        ' The left side keeps any blanks before the operator, which RewriteLeftExp relies on.
        ' Example: "A += 1" gives "A ".
        Dim leftExpNotSpace As String = line.Substring(0, subIdx)
        ' Nothing after the operator: the left side is still checked, and because that check sets
        ' m_isStringExpression for string variables, a string variable may be assigned an empty
        ' right side without a message.
        If subIdx + assignChar.Length = line.Length Then
            '右辺が存在しない場合は、代入式ではない事を示す
            RewriteLeftExp(leftExpNotSpace)
            If m_isStringExpression = False Then
                Me.m_errorList.Add("代入式のようですが、右辺がありません。")
            End If
            Return line
        End If

        Dim rightExpNotSpace As String = ""

        ' A single = followed by another = is read as ==; the extra = is skipped when the right
        ' side is cut.
        If assignChar.Length = 1 AndAlso String.Equals(line.Substring(subIdx, 2), "==") Then
            '最初に「=」の含まれる文字列を切り取る。同時に見つかった二文字の代入演算子種別を調べる。
            If Me.m_canCheckDetails Then Me.m_errorList.Add("代入演算子としても == は使えますが、 = を使うようにしてください。")
            rightExpNotSpace = line.Substring(subIdx + assignChar.Length + 1)
        Else
            rightExpNotSpace = line.Substring(subIdx + assignChar.Length)
        End If

        ' Order matters: RewriteLeftExp runs first because its IsVar call may set
        ' m_isStringExpression, which decides how RewriteRightExpression treats the right side.
        leftExpNotSpace = RewriteLeftExp(leftExpNotSpace)
        rightExpNotSpace = RewriteRightExpression(rightExpNotSpace)

        ' Reassembled with single spaces. Example: "X  =  3" gives left "X  " and right "  3",
        ' which come back as "X" and "3", producing "X = 3".
        Return leftExpNotSpace & " " & assignChar & " " & rightExpNotSpace
    End Function

    ''代入演算子よりも左にある式全体を数式として直列化を行う
    Private Function RewriteLeftExp(ByVal leftExpression As String) As String
        Dim splitChars As Char()
        splitChars = {" "c, CChar(vbTab)}
        ' The left side must contain a blank; the first blank normally ends the variable name,
        ' while a ":(" before it calls for a parenthesis-aware scan.
        Dim leftExpRawSep As Integer = leftExpression.IndexOfAny(splitChars)
        Dim leftExpMetaIdx As Integer = leftExpression.IndexOf(":(")

        Dim leftExpString As String = ""
        If leftExpMetaIdx = -1 AndAlso -1 < leftExpRawSep Then  'sepIdx : 式内にメタ文字を含まない場合には、空白やタブを長さとして切り取る
            leftExpString = leftExpression.Substring(0, leftExpRawSep).Trim(" "c, CChar(vbTab))

        ElseIf -1 < leftExpRawSep AndAlso leftExpRawSep < leftExpMetaIdx Then              'sepIdx : メタ文字の認識並びに分割位置の検索を行う
            leftExpString = leftExpression.Substring(0, leftExpRawSep).Trim(" "c, CChar(vbTab))

        ElseIf leftExpMetaIdx < leftExpRawSep Then              'sepIdx :
            ' Starts at 1 for the "(" of ":(" and scans after it; a ) closing the last open paren
            ' at the very end takes the whole text, and a blank or operator at depth 0 ends the
            ' name. Example: "FLAG:(A+1) " ends at the blank after ), giving "FLAG:(A+1)".
            Dim parensCount As Integer = 1
            For idx As Integer = leftExpMetaIdx + 2 To leftExpression.Length - 1
                Select Case leftExpression.Chars(idx)
                    Case ")"c
                        parensCount -= 1
                        If parensCount = 0 AndAlso idx = leftExpression.Length - 1 Then
                            leftExpString = leftExpression
                            Exit For
                        End If

                    Case "("c
                        parensCount += 1

                    Case ":"c
                        '続ける

                    Case " "c, CChar(vbTab), "+"c, "-"c, "*"c, _
                         "/"c, "&"c, "|"c, "="c, "!"c, "%"c
                        If parensCount = 0 Then
                            leftExpString = leftExpression.Substring(0, idx)
                            Exit For
                        End If

                End Select
            Next

            ' No end was found inside the text, so the whole left side is used.
            If String.Equals(leftExpString, "") Then leftExpString = leftExpression
        Else                                                    'sepIdx:
            ' Reached when the left side has no blank at all, as in "A=1", or has a ":(" but no
            ' blank; the whole text is then checked as the variable.
            Me.m_errorList.Add("代入演算子の前にはタブ/スペースを入れてください。")
            leftExpString = leftExpression
        End If

        ' VarType.Both accepts string or numeric variables; a string variable sets
        ' m_isStringExpression as a side effect.
        If Not IsVar(leftExpString, VarType.Both) Then Me.m_errorList.Add(leftExpString & "は左辺には使えない変数です。")
        Return leftExpString
    End Function

    ''代入句の右側の式部分を切り出し処理を担当する。文字列組み込みの式を考慮する
    Private Function RewriteRightExpression(ByVal rightExpression As String) As String
        ' A string target makes the right side plain text: it is returned unchanged, and %...%
        ' embeddings are checked only when the text starts with SAVESTR or STR.
        If Me.m_isStringExpression Then
            '文字列の堺に到達した場合
            If rightExpression.StartsWith("SAVESTR") OrElse rightExpression.StartsWith("STR") Then
                If Not IsEnableInsetStringVar(rightExpression) Then
                    Me.m_errorList.Add("文字列変数への代入時に、%～%がうまく使われていません。")
                End If
            End If

            Return rightExpression
        End If

        ' "A ==" leaves nothing after the second =.
        If String.Equals(rightExpression, "") Then
            Me.m_errorList.Add("代入式のようですが、右辺がありません。")
            Return rightExpression
        End If

        Dim splitChars As Char()
        Dim rightHeadIdx As Integer = 0
        ' Skips leading characters until one that can start a numeric expression; reaching the
        ' last character without finding one rejects the right side.
        Do
            ' The right side is not empty here, so Chars(0) exists. The letter range
            ' relies on the line having been uppercased in AnalizeLine. Any other leading
            ' character, such as a quote or a non-ASCII letter, is skipped and reported.
            Select Case rightExpression.Chars(rightHeadIdx)
                Case "A"c To "Z"c, "0"c To "9"c, "+"c, "-"c, "("c
                    Exit Do

                Case Else
                    If rightHeadIdx = rightExpression.Length - 1 Then
                        Me.m_errorList.Add("右辺になりえるものがありません。")
                        Return rightExpression
                    End If

            End Select
            rightHeadIdx += 1
        Loop

        splitChars = {" "c, CChar(vbTab)}
        ' Whatever was skipped, minus blanks, is reported as unrecognised. Example: " #5" skips "
        ' #", reports "#" and continues with "5".
        Dim metaExp As String = rightExpression.Substring(0, rightHeadIdx).Trim(splitChars)
        If Not String.Equals(metaExp, "") Then Me.m_errorList.Add("式中の右辺にある  " & metaExp & "  は計算式から認識されません。")

        ' IndexOfAny finds the first blank anywhere, so this test passes only when the right side
        ' starts with a space or tab, meaning the operator was followed by one.
        If rightExpression.IndexOfAny(splitChars) <> 0 Then Me.m_errorList.Add("代入演算子の後ろにはタブ/スペースを入れてください。")

        Dim rightExpString As String = rightExpression.Substring(rightHeadIdx)
        rightExpString = RewriteExpression(rightExpString)

        Return rightExpString
    End Function

    ''文字列の場合、文字列に%対で埋め込まれている変数名について、正しく文字列変数が使われているか見てみる
    Private Function IsEnableInsetStringVar(ByVal argument As String) As Boolean
        Do
            ' Same pairing as the % pass of IsArgFORM but without uppercasing: each pair's content
            ' must be a string variable and is cut out until no % remains. Example: "STR:1%NAME%"
            ' checks NAME.
            Dim percentIdx As Integer = argument.IndexOf("%")
            If -1 = percentIdx Then
                Return True
            Else
                Dim rightPercentIdx As Integer = argument.IndexOf("%", percentIdx + 1)
                If rightPercentIdx = -1 Then
                    Me.m_errorList.Add("文字列型変数を組み込む記号対 % ～ % が正しく使われていません。")
                    Return False
                End If
                Dim varPart As String = argument.Substring(percentIdx + 1, rightPercentIdx - percentIdx - 1)

                If Not IsVar(varPart, VarType.Strings) Then
                    Return False
                Else
                    argument = argument.Substring(0, percentIdx) & argument.Substring(rightPercentIdx + 1)
                End If
            End If
        Loop
    End Function
#End Region

#Region "IsVar用の確認機能"
    ''渡された引数が式として成立しているか判定する
    Private Function IsGoodExpression(ByVal expression As String) As Boolean
        '改変してる時はエラーの個数(に類するもの)を条件にチェックする仕様にしよう
        'つまり改変前と改変後が整合性があるかチェックする
        Dim errcnt As Integer = Me.m_errorList.Count
        ' The rewritten text is discarded; only the message count matters, so any message added
        ' anywhere beneath RewriteExpression, including from IsVar and IsNumericString, makes this
        ' False.
        RewriteExpression(expression)
        Return errcnt = Me.m_errorList.Count
    End Function

    ''渡された文字列が変数群として使われた文字列か確認する
    Private Function IsVar(ByVal VarString As String, ByVal Types As VarType, Optional ByVal VarList As String() = Nothing) As Boolean
        '変数名が空の時は変数としては不正な状態。エラーとみなす
        If String.Equals(VarString, "") Then
            Return False
        End If

        If Me.m_recursive = -1 AndAlso VarString.IndexOf(":(") > -1 Then
            Me.m_VarOriginal = VarString
            ' Counts "(" characters. Example: "A:(B:(C))" splits into three parts, storing 2.
            Me.m_recursive = VarString.Split("("c).Length - 1
        End If

        '変数配列群切り出し
        Dim VariableChars As String = Me.PickOutFromParens(VarString)
        If String.Equals(VariableChars, "") Then
            Return False
        End If

        '添え字を切り取る
        Dim VariableNames As String() = VariableChars.Split(":"c)
        For Each VName As String In VariableNames
            '変数名が空の時は変数としては不正な状態。エラーとみなす
            If String.Equals(VName, "") Then
                Me.m_errorList.Add(VariableChars & "は変数配列として正しい形をしていません。")
                Return False
            End If
        Next

        ' Types chooses the table; a value outside the three cases reaches End Function and yields
        ' False.
        Select Case Types
            Case VarType.Digits
                ' IsNumericVar returns False silently for unknown names, so a single part is then
                ' tried as a number constant over the full Integer range; the message is added
                ' only when both fail.
                If Me.IsNumericVar(VariableNames) Then Return True
                If VariableNames.Length = 1 AndAlso Me.IsNumericString(VariableNames(0), False, True) Then Return True
                Me.m_errorList.Add(VarString & "は数値型変数や数値定数ではありません。")

                Return False

            Case VarType.Strings
                Return Me.IsStringVar(VariableNames)

            Case VarType.Both
                '文字列変数の時に、数値型変数の配列へのアクセスをすることができるため、ここでエラーを表示するわけにはいかない
                If Not Me.m_ERB_Database.searchStringVar(VariableNames(0)) = VariableList.erb___ERROR_CODE Then Return Me.IsStringVar(VariableNames)
                If Not Me.m_ERB_Database.searchNumericVar(VariableNames(0)) = VariableList.erb___ERROR_CODE Then Return Me.IsNumericVar(VariableNames)

                '使われていない変数名なのでエラー
                Me.m_errorList.Add(VariableNames(0) & "は変数として用いることができません。")
                Return False

        End Select

    End Function

    ''かっこ("("と")")の群を抜き出す
    Private Function PickOutFromParens(ByVal expression As String) As String
        Dim leftParenIdx As Integer

        Do
            ' Each pass finds the first ) and the nearest ( before it, an innermost pair, so
            ' nested subscripts are reduced from the inside out.
            Dim rightParenIdx As Integer = expression.IndexOf(")")
            leftParenIdx = -1
            If -1 < rightParenIdx Then
                leftParenIdx = expression.LastIndexOf("(", rightParenIdx)
            Else
                leftParenIdx = expression.LastIndexOf("(")
            End If

            ' Only one kind of paren present, or a ) with no ( before it, means the pairs do not
            ' match.
            If (leftParenIdx = -1 Xor rightParenIdx = -1) Then    '片方だけ欠落した場合の対応
                Me.m_errorList.Add("変数配列中の( )対が不正です。")
                Return ""
            End If

            If leftParenIdx = -1 AndAlso rightParenIdx = -1 Then
                Exit Do
            End If

            ' The inner text must be a valid numeric expression; any new message makes the whole
            ' reduction fail with "".
            Dim parenedString As String = expression.Substring(leftParenIdx + 1, rightParenIdx - leftParenIdx - 1)
            'これはこまる
            If Not IsGoodExpression(parenedString) Then Return ""

            '置き換え
            expression = expression.Substring(0, leftParenIdx) & "0" & expression.Substring(rightParenIdx + 1)
            ' The pair has been replaced by "0", so later subscript checks see a plain number.
            ' Example: "A:(B:(C))" becomes "A:(B:0)" and then "A:0".
            If Me.m_recursive > 0 Then Me.m_recursive -= 1
        Loop

        Return expression
    End Function

    ''数値変数名群の定義についてチェックをいれる
    Private Function IsNumericVar(ByVal VarArray As String()) As Boolean
        '整合性をチェックしていく
        Dim varEnumVal As VariableList = Me.m_ERB_Database.searchNumericVar(VarArray(0))

        '未定義の数値型変数なら、他の変数IDかもしれないのでエラーを表示しない
        If varEnumVal = VariableList.erb___ERROR_CODE Then Return False

        '定義されている場合は添え字チェックを行う
        Dim matrix_min As Integer
        Dim matrix_max As Integer
        matrix_min = 0
        ' Subscripts are checked against 0 and the value getVarMaxElements reports for this
        ' variable.
        matrix_max = Me.m_ERB_Database.getVarMaxElements(varEnumVal)
        ' Variables for which canDoubleMatrix holds accept a name plus one or two subscripts; with
        ' two, the first is limited by VarLimit.Charactors and the second by matrix_max.
        If Me.m_ERB_Database.canDoubleMatrix(varEnumVal) Then
            Select Case VarArray.Length
                Case 1
                    ' A missing subscript adds a message but has no Return, so the function still
                    ' ends with True.
                    Me.m_errorList.Add(VarArray(0) & "を使う場合には、必ず" & VarArray(0) & ":100のように添え字をつけてください。")

                Case 2
                    Dim pickedVarEnum As VariableList = Me.m_ERB_Database.searchNumericVar(VarArray(1))
                    ' A subscript that is itself a numeric variable for which canWithoutMatrix
                    ' holds is accepted without a range check; otherwise it must be an integer
                    ' from 0 to matrix_max.
                    If Me.m_ERB_Database.canWithoutMatrix(pickedVarEnum) OrElse _
                        Me.IsNumericString(VarArray(1), False, True, matrix_min, matrix_max) Then
                        '変数配列のうち、変数が二重配列ではない場合の判定

                    Else
                        Me.m_errorList.Add(VarArray(1) & "は" & VarArray(0) & "の添え字として不適切です。")
                        Return False
                    End If

                Case 3
                    '通常の場合、変数が二重配列であると推定する
                    Dim secondPicked As VariableList = Me.m_ERB_Database.searchNumericVar(VarArray(1))
                    ' The first subscript must be a numeric variable for which hasCharactorNumber
                    ' holds, or an integer from 0 to VarLimit.Charactors.
                    If Not Me.m_ERB_Database.hasCharactorNumber(secondPicked) _
                        AndAlso Not Me.IsNumericString(VarArray(1), False, True, matrix_min, VarLimit.Charactors) Then
                        '不適切なキャラクタコードの記述なので、即刻エラーを吐く
                        Me.m_errorList.Add(VarArray(1) & "は" & VarArray(0) & "の添え字として不適切です。")
                        Return False
                    End If

                    Dim pickedVarEnum As VariableList = Me.m_ERB_Database.searchNumericVar(VarArray(2))
                    If Me.m_ERB_Database.canWithoutMatrix(pickedVarEnum) Then
                        Exit Select
                    Else
                        If Not Me.IsNumericString(VarArray(2), False, True, matrix_min, matrix_max) Then
                            Me.m_errorList.Add(VarArray(2) & "は" & VarArray(0) & "の添え字として不適切です。")
                            Return False
                        End If
                    End If

                Case Else
                    ' Join restores the original text for the message, e.g. "V:1:2:3".
                    Me.m_errorList.Add(Join(VarArray, ":") & "は配列変数として使えない形式です。")
                    Return False

            End Select
        Else
            Select Case VarArray.Length
                Case 1
                    ' Without a subscript, only variables for which canWithoutMatrix holds pass
                    ' silently; others get a message, yet the function still returns True.
                    If Me.m_ERB_Database.canWithoutMatrix(varEnumVal) Then

                    Else  'TALENT:masterなど配列を明示しない場合には配列先頭の値が取得される	
                        Me.m_errorList.Add(VarArray(0) & "は必ず添え字をつけて【" & VarArray(0) & ":10】のような使い方をしてください。")

                    End If

                Case 2
                    Dim pickedVarEnum As VariableList = Me.m_ERB_Database.searchNumericVar(VarArray(1))
                    If Me.m_ERB_Database.canWithoutMatrix(pickedVarEnum) Then
                        '変数配列のうち、変数が二重配列ではない場合の判定

                    Else
                        If Not Me.IsNumericString(VarArray(1), False, True, matrix_min, matrix_max) Then
                            Me.m_errorList.Add(VarArray(1) & "は" & VarArray(0) & "の添え字として不適切です。")
                            Return False
                        End If
                    End If

                Case Else
                    ' More than one subscript is rejected for variables without the two-subscript
                    ' form.
                    Me.m_errorList.Add(VarArray(0) & "は二重配列として使えない変数です。")
                    Return False
            End Select
        End If

        Return True
    End Function

    ''文字列変数名群の定義についてチェックをいれる
    Private Function IsStringVar(ByVal VarArray As String()) As Boolean
        '数値変数のうち、他の変数群の添え字に使われているかもしれないのでとりあえずすっ飛ばす
        Dim matrix_min As Integer = 0
        ' Subscripts are checked against 0 and Integer.MaxValue, so any non-negative integer
        ' subscript is accepted.
        Dim matrix_max As Integer = Integer.MaxValue
        '整合性をチェックしていく
        Dim varEnumVal As VariableList = Me.m_ERB_Database.searchStringVar(VarArray(0))

        '未定義の文字列型数値変数
        If varEnumVal = VariableList.erb___ERROR_CODE Then
            Me.m_errorList.Add(VarArray(0) & "は文字列型の変数ではありません。")
            Return False
        End If

        '定義されている場合は添え字チェックを行う
        Dim matrix As VarLimit = Me.m_ERB_Database.getVarMaxElements(varEnumVal)
        Select Case VarArray.Length
            Case 1
                ' RESULTS is the one string variable accepted without a subscript; for the others
                ' a message is added, but the name still counts as a string variable.
                If Not String.Equals(VarArray(0), "RESULTS") Then
                    Me.m_errorList.Add(VarArray(0) & "を使う場合には、必ず" & VarArray(0) & ":10のように添え字をつけてください。")
                End If

            Case 2
                Dim pickedVarEnum As VariableList = Me.m_ERB_Database.searchNumericVar(VarArray(1))
                If Me.m_ERB_Database.canWithoutMatrix(pickedVarEnum) Then

                Else
                    If Not Me.IsNumericString(VarArray(1), False, True, matrix_min, matrix_max) Then   '自然数かどうか調べる
                        Me.m_errorList.Add(VarArray(1) & "は" & VarArray(0) & "の添え字として不適切です。")
                        Return False
                    End If
                End If

            Case Else
                Me.m_errorList.Add(VarArray(0) & "は二重配列として使えない変数です。")
                Return False
        End Select

        ' Reached on every accepting path, including the missing-subscript one; the assignment
        ' path depends on this flag to switch the right side to text handling.
        Me.m_isStringExpression = True
        Return True
    End Function

    ''数値型文字列であるか判定する
    Private Function IsNumericString(ByVal numericString As String, _
                                     Optional ByVal hasDecimal As Boolean = False, _
                                     Optional ByVal hasRange As Boolean = False, _
                                     Optional ByVal minimumValue As Integer = -Integer.MaxValue, _
                                     Optional ByVal maximumValue As Integer = Integer.MaxValue) As Boolean
        ' Blanks around the number are ignored; an empty or all-blank string is rejected without a
        ' message.
        Dim checkString As String = numericString.Trim(" "c, vbTab)
        If String.Equals(checkString, "") Then Return False

        ' "+" or "-" is allowed only at position 0, and "." may be neither first nor last; ".5",
        ' "5." and "5-" fail, while "12.5" passes with hasDecimal.
        Dim pointFound As Boolean = False

        For idx As Integer = 0 To checkString.Length - 1
            Select Case checkString.Chars(idx)
                Case "."c
                    If Not hasDecimal Then
                        Me.m_errorList.Add("小数を使うことはできません。")
                        Return False
                    End If
                    If pointFound Then
                        Me.m_errorList.Add("小数点が２回出てきました。")
                        Return False
                    End If
                    If idx = 0 Then
                        Me.m_errorList.Add("小数点から始まる数値は認められません。")
                        Return False
                    End If
                    If idx = checkString.Length - 1 Then
                        Me.m_errorList.Add("小数点を数値の末尾に使うことはできません。")
                        Return False
                    End If
                    pointFound = True

                Case "+"c, "-"c
                    '数字の頭にしか使わない
                    If 0 < idx Then
                        Me.m_errorList.Add("単項演算子以外の演算子は数値として使えません。")
                        Return False
                    End If

                Case "0"c To "9"c
                    '問題ない

                Case Else
                    ' Any other character, including letters, rejects the text silently so the
                    ' caller, such as IsVar, can report the failure in its own words.
                    Return False

            End Select
        Next

        ' The range test parses the text as Single and runs only when hasRange is True. Example:
        ' "150" with maximumValue 100 adds the at-most-100 message and returns False.
        If hasRange Then
            Dim checkValue As Single = Single.Parse(checkString)
            If maximumValue < checkValue Then
                Me.m_errorList.Add(maximumValue.ToString() & "以下の数字を使用してください。")
                Return False
            End If
            If checkValue < minimumValue Then
                Me.m_errorList.Add(minimumValue.ToString() & "以上の数字を使用してください。")
                Return False
            End If
        End If

        Return True
    End Function
#End Region

#Region "直列化関連"
    'ここからは代入文の直列化を行う関数群である
    ''かっこで分散された数式を一行にする
    Private Function RewriteExpression(ByVal expression As String) As String
        ' A blank expression, such as empty brackets or a missing argument, is reported and yields
        ' "" instead of a rewritten string.
        If String.Equals(expression.Trim(" "c, vbTab), "") Then
            Me.m_errorList.Add("命令に対する引数、もしくは括弧中などが空白となっています。記入漏れを確認してください。")
            Return ""
        End If

        Dim sepList As List(Of String) = SeparateTerm(expression)                                   '全ての要素の分割

        ' operandExpected is True right after an operator. preExpression is the previous token, ""
        ' at the start.
        Dim operandExpected As Boolean = False
        ' Counts open parentheses; dropping below 0 reports an extra ), and a positive count at
        ' the end reports an unclosed one.
        Dim parenDepth As Integer = 0
        Dim preExpression As String = ""

        ' Each token is judged against the one before it. Example: "A<=-1" yields tokens A, <=, -,
        ' 1; the - is unary because operandExpected is already True, and the result is "A <= - 1".
        For Each term As String In sepList
            Select Case term
                Case "("
                    ' An opening paren right after an operand or ) needs an operator in between;
                    ' at the start or after another ( it is accepted.
                    If Not operandExpected AndAlso Not String.Equals(preExpression, "(") AndAlso Not String.Equals(preExpression, "") _
                        Then Me.m_errorList.Add("左括弧 ( の前には演算子が必要です。")
                    parenDepth += 1
                    operandExpected = False

                Case ")"
                    parenDepth -= 1
                    If 0 > parenDepth Then Me.m_errorList.Add("計算式中で右括弧が過剰です。左括弧との組み合わせを確認してください。")
                    If operandExpected Then Me.m_errorList.Add("演算子の次に右括弧を入れることはできません。")
                    If String.Equals(preExpression, "(") Then Me.m_errorList.Add("括弧対()の中に何もありません。")
                    operandExpected = False

                Case "="
                    ' A lone = only remains when it was not joined to an operator character by
                    ' SeparateTerm, so it is reported as an assignment inside an expression.
                    Me.m_errorList.Add("代入演算子 = は比較式中では使えません。比較演算子か複合代入演算子のタイプミスはありませんか？")

                Case "!"
                    Me.m_errorList.Add("否定記号 ! は != の形でしか使うことはできません。")

                ' + and - serve as both binary and unary operators, so they may follow an operand,
                ' another operator or the start; only two of them in a row are flagged.
                Case "+", "-"   '単項演算子として扱う
                    If String.Equals(preExpression, "+") OrElse String.Equals(preExpression, "-") Then
                        Me.m_errorList.Add("単項演算子 +- の連続はエラーの元なので使わないで下さい。")
                    End If
                    operandExpected = True

                ' Binary operators cannot open the expression or follow (; the compound assignment
                ' forms appear here because SeparateTerm builds them from the text.
                Case "*", "/", "%", "<", ">", "!=", "==", "&", "|", "&&", "||", "*=", "/=", "%=", "+=", "-=", "<=", ">=", "&=", "|="
                    Select Case preExpression
                        Case "("
                            Me.m_errorList.Add("左括弧 ( の直後に演算子を入れる場合には、単項演算子 +- 以外は使えません。")
                        Case ""
                            Me.m_errorList.Add("数式の先頭に演算子を入れる場合には、単項演算子 +- 以外は使えません。")
                    End Select

                    If operandExpected Then Me.m_errorList.Add("演算子項の連続は禁止です。 =< のように順番が間違っているか、= = のように間にスペースが入っていませんか？")
                    operandExpected = True

                Case Else
                    ' Two operands in a row, such as "A B" or ") 3", stop the check at once, and
                    ' the original expression is returned unrewritten.
                    If Not String.Equals(preExpression, "") AndAlso Not operandExpected AndAlso Not String.Equals(preExpression, "(") Then
                        Me.m_errorList.Add("変数や数値の連続は式として成立しません。当該行の式チェックはこれ以上行いません。")
                        Return expression
                    End If
                    ' Each operand must be a numeric variable or a number constant; the Boolean
                    ' result is not used here, but any message IsVar adds is seen by
                    ' IsGoodExpression.
                    IsVar(term, VarType.Digits)
                    operandExpected = False

            End Select
            preExpression = term
        Next

        If 0 < parenDepth Then Me.m_errorList.Add("行末までに括弧が閉じ切れていません。")
        If operandExpected Then Me.m_errorList.Add("演算子で式を終えることはできません。")

        ' Tokens are joined with one space each and the trailing space is removed; the expression
        ' had a non-blank character, so sepList holds at least one token and Remove has a space to
        ' drop.
        Dim rewriteBuilder As New System.Text.StringBuilder(256)
        For Each rewriteExp As String In sepList
            rewriteBuilder.Append(rewriteExp).Append(" ")
        Next
        Return rewriteBuilder.Remove(rewriteBuilder.Length - 1, 1).ToString()
    End Function

    ''渡された数式を分割し、分割された要素をListとして返す関数
    Private Function SeparateTerm(ByVal Exp As String) As List(Of String)
        Dim separateList As New List(Of String)

        '全ての要素を分割
        Dim staPos As Integer
        ' Characters that end a term; blanks separate but are dropped, and the rest become
        ' one-character tokens.
        Dim separatorChars As Char() = {" "c, CChar(vbTab), "!"c, "%"c, "&"c, _
                                        "*"c, "+"c, "-"c, "/"c, "<"c, "="c, ">"c, _
                                        "|"c, "("c, ")"c}
        Do
            ' An array reference whose ":(" comes before the next separator is taken as one token,
            ' parentheses included, so its subscripts are not split apart.
            Dim parenidx As Integer = Exp.IndexOf(":(", staPos)
            Dim separatorIdx As Integer = Exp.IndexOfAny(separatorChars, staPos)
            If -1 < parenidx AndAlso parenidx < separatorIdx Then           '直後に抜き出すべき変数が存在する場合
                Dim openParens As Integer
                openParens = 1
                ' Scans from just after ":(" with one paren open; a blank or operator at depth 0
                ' ends the reference, and reaching the end of the text takes the rest.
                For searchIdx As Integer = parenidx + 2 To Exp.Length - 1
                    Select Case Exp.Chars(searchIdx)
                        Case ")"c
                            openParens -= 1
                            If 0 = openParens AndAlso searchIdx = Exp.Length - 1 Then        '途中にかっこ対が開じた場合の例外的処理
                                Dim arrname As String = Exp.Substring(staPos)
                                separateList.Add(arrname)
                                Exit Do
                            End If

                        Case "("c
                            openParens += 1

                        Case ":"c
                            '続ける

                        Case " "c, vbTab, "!"c, "%"c, "&"c, _
                             "*"c, "+"c, "-"c, "/"c, "<"c, "="c, ">"c, _
                             "|"c
                            If openParens = 0 Then
                                'オープナーが存在しないのに演算子が使われるのは異常
                                Dim arrname As String = Exp.Substring(staPos, searchIdx - staPos)
                                separateList.Add(arrname)
                                ' The separator itself is read again by the branch below, so an
                                ' operator right after the index is kept.
                                staPos = searchIdx
                                Exit For
                            End If

                    End Select
                    If searchIdx = Exp.Length - 1 Then
                        Dim arrname As String = Exp.Substring(staPos)
                        separateList.Add(arrname)
                        Exit Do
                    End If
                Next
            Else
                ' No separator left: the remaining text, if any, is the last term.
                If separatorIdx = -1 Then
                    If staPos = -1 Then separateList.Add(Exp)
                    Dim arrname As String = Exp.Substring(staPos)
                    If String.Equals(arrname, "") Then                      '正常な終端
                        Exit Do
                    Else                                                   '区切りに当たらないので、残りを足す
                        separateList.Add(arrname)
                        Exit Do
                    End If
                End If

                ' A separator at the current position is kept as its own token unless it is a
                ' blank, and the scan moves past it; otherwise the text before it is a term and
                ' the separator is read on the next pass.
                If staPos = separatorIdx Then
                    Dim sepchar As String = Exp.Substring(staPos, 1)
                    If (String.Equals(sepchar, " ") OrElse String.Equals(sepchar, vbTab)) = False Then  '区切り文字がスペースかタブならば追加しない。それ以外ならば追加する。
                        separateList.Add(Exp.Substring(staPos, 1))
                    End If
                    separatorIdx = separatorIdx + 1
                Else
                    Dim arrname As String = Exp.Substring(staPos, separatorIdx - staPos)
                    separateList.Add(arrname)
                End If

                staPos = separatorIdx
            End If
        Loop

        '次に代入演算子の結合を行う
        Dim reductList As New List(Of String)
        ' Operator characters gather in mergedCalcChar so pairs like < and = become one token;
        ' operands and parentheses flush it first. Example: tokens A, <, =, -, 1 become A, <=, -,
        ' 1.
        Dim mergedCalcChar As String = ""
        For Each valueOrOpe As String In separateList

            If valueOrOpe.Length = 1 AndAlso
                Array.IndexOf(separatorChars, valueOrOpe.Chars(0)) > -1 Then            '一文字の演算子の場合

                Select Case valueOrOpe
                    Case "(", ")"
                        If mergedCalcChar.Length > 0 Then
                            reductList.Add(mergedCalcChar)
                            mergedCalcChar = ""
                        End If
                        reductList.Add(valueOrOpe)

                    Case "="
                        ' = extends any pending operator up to two characters, giving "<=", "!=",
                        ' "+=" or "==". A third character is not kept, so "===" yields "==".
                        If mergedCalcChar.Length < 2 Then mergedCalcChar &= valueOrOpe

                    Case "&", "|"
                        ' & or | joins only an empty pending operator or the same character,
                        ' giving "&&" or "||"; after any other pending operator, or a pair already
                        ' formed, the character is not kept.
                        If mergedCalcChar.Length < 2 Then
                            If String.Equals(mergedCalcChar, "") OrElse String.Equals(mergedCalcChar, valueOrOpe) Then
                                mergedCalcChar &= valueOrOpe
                            End If
                        End If

                    Case Else
                        ' Any other operator first flushes a pending one, so the sign in
                        ' "A*-1" stands as its own token.
                        If mergedCalcChar.Length > 0 Then reductList.Add(mergedCalcChar)
                        mergedCalcChar = valueOrOpe

                End Select

            Else
                If mergedCalcChar.Length > 0 Then
                    reductList.Add(mergedCalcChar)
                    mergedCalcChar = ""
                End If
                reductList.Add(valueOrOpe)

            End If
        Next

        ' A trailing operator is flushed so RewriteExpression can report that the expression ends
        ' with an operator.
        If Not String.Equals(mergedCalcChar, "") Then reductList.Add(mergedCalcChar)

        Return reductList
    End Function
#End Region
End Structure
End Namespace
