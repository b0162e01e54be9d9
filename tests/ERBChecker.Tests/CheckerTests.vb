''' <summary>
''' The checker's rules, through ERBFile as MainWindow builds it. A source is the file's lines
''' joined by "~"; a row's message is expected among the errors of its line, and an empty
''' message means the whole file has no error.
''' </summary>
Public Class CheckerTests
    ''' <summary>
    ''' Overload for table rows that pass raw "~"-joined text: it analyzes the text first, then
    ''' hands the result to the ERBFile overload.
    ''' </summary>
    Private Shared Sub AssertReported(ByVal source As String, ByVal lineNumber As Integer, ByVal message As String)
        AssertReported(Analyze(source), lineNumber, message)
    End Sub

    ''' <summary>
    ''' An empty message widens the check from one line to the whole file, so ErrorList must have no
    ''' entries at all. Otherwise ErrorList is looked up by the 1-based line number, and the message
    ''' only has to be among that line's messages, so other errors on the same line do not fail the
    ''' row.
    ''' </summary>
    Private Shared Sub AssertReported(ByVal erb As ERBFile, ByVal lineNumber As Integer, ByVal message As String)
        If message = "" Then
            Assert.Empty(erb.ErrorList)
        Else
            Assert.Contains(message, erb.ErrorList(lineNumber))
        End If
    End Sub

    <Fact>
    Public Sub Job12_ErrorIsFiledUnderItsLineNumber()
        Dim erb As New ERBFile({"@F", "PRINTL A", "FOO BAR", ""}, True, True, True)

        ' Only key 3 appears, so neither the PRINTL line nor the empty last line raises anything.
        Assert.Equal({3}, erb.ErrorList.Keys)
        Assert.Equal("種類が不明な行です。誤字脱字、スペースの入れ忘れ等がないか確認してください。", erb.ErrorList(3).Single())
        Assert.Equal(4, erb.AnalyzedResults.Count)
        Assert.Equal(CommandList.erb_PRINTL, erb.AnalyzedResults(1).command)
        Assert.Equal("A", erb.AnalyzedResults(1).argument)
    End Sub

    <Fact>
    Public Sub StoppingErrorCutsResultsAtItsLine()
        ' Splitting on "~" gives five lines: @F, ENDIF, PRINTL A, FOO BAR and an empty last line.
        Dim erb As ERBFile = Analyze("@F~ENDIF~PRINTL A~FOO BAR~")

        Assert.Equal(2, erb.AnalyzedResults.Count)
        Assert.Equal({"ENDIFに対応するIFが見つかりません。", "*** これ以降の行についてはエラーチェックを行いません ***"}, erb.ErrorList(2))
        Assert.Equal({2}, erb.ErrorList.Keys)
    End Sub

    <Fact>
    Public Sub CommandOfAddcharaLineIsKept()
        Dim line As ERBLineData = Analyze("@F~ADDCHARA~").AnalyzedResults(1)

        ' A bare ADDCHARA still records its command, even though the line carries errors.
        Assert.Equal(CommandList.erb_ADDCHARA, line.command)
        Assert.NotEmpty(line.errorlist)
    End Sub

    <Theory>
    <InlineData("@F~IF A == 1~PRINTL X~ELSEIF A == 2~ELSE~REPEAT 3~BREAK~CONTINUE~REND~ENDIF~", 0, "")>
    <InlineData("PRINTL A~@F~", 1, "一番最初の命令は関数宣言【@】でなくてはいけません。")>
    <InlineData("@F~ELSEIF A == 1~", 2, "ELSEIFに対応するIFが見つかりません。")>
    <InlineData("@F~ELSE~", 2, "ELSEに対応するIFが見つかりません。")>
    <InlineData("@F~ENDIF~", 2, "ENDIFに対応するIFが見つかりません。")>
    <InlineData("@F~IF A == 1~ELSE~ELSEIF A == 2~ENDIF~", 4, "ELSEの後にELSEIFが来ています。")>
    <InlineData("@F~IF A == 1~ELSE~ELSE~ENDIF~", 4, "一つのIFでELSEは一度しか使えません。")>
    <InlineData("@F~REND~", 2, "RENDに対応するREPEATが見つかりません。")>
    <InlineData("@F~REPEAT 3~REPEAT 2~REND~REND~", 3, "REPEAT-REPEATの入れ子が発生しています。")>
    <InlineData("@F~REPEAT 3~IF A == 1~REND~", 4, "REPEAT-REND構文中でIFが閉じ切れていません。")>
    <InlineData("@F~IF A == 1~@G~", 3, "IF-ENDIF構文が閉じられる前に関数宣言【@】が出ました。")>
    <InlineData("@F~REPEAT 3~@G~", 3, "REPEAT-REND構文が閉じられる前に関数宣言【@】が出ました。")>
    <InlineData("@F~SIF A == 1~IF A == 2~ENDIF~", 3, "SIFの次行にIFを入れないでください。バグの原因となります。")>
    <InlineData("@F~SIF A == 1~@G~", 3, "SIFの次行に関数宣言@を入れないでください。")>
    <InlineData("@F~SIF A == 1~~", 3, "SIFの次の行が空白行だと、SIFは無意味です。")>
    <InlineData("@F~SIF A == 1~;C~", 3, "SIFの次の行がコメント行だと、SIFは無意味です。")>
    <InlineData("@F~SIF A == 1~$L~", 3, "SIFの次の行にラベルを置いても、SIFの影響を受けません。")>
    <InlineData("@F~SIF A == 1~#PRI~", 3, "SIFの次の行に属性（#～）を置いても、SIFの影響を受けません。")>
    <InlineData("@F~BREAK~", 2, "BREAKはREPEAT-REND構文の中以外では使えません。")>
    <InlineData("@F~IF A == 1~", 3, "ファイル末尾までにIFが閉じ切れていません。")>
    <InlineData("@F~REPEAT 3~", 3, "ファイル末尾までにREPEATが閉じ切れていません。")>
    <InlineData("@F~PRINTL A", 2, "最終行は[EOF]のみにしてください。")>
    Public Sub BlockStructure(ByVal source As String, ByVal lineNumber As Integer, ByVal message As String)
        AssertReported(source, lineNumber, message)
    End Sub

    ''' <summary>
    ''' Rows with messages show that kind and command are still set on faulty lines. For example,
    ''' lowercase printl still maps to erb_PRINTL, and full-width-space indentation still gives
    ''' CommandLine. Comment lines get erb___ERROR_CODE and report no error.
    ''' </summary>
    <Theory>
    <InlineData("@F~; comment~", 2, LineKind.CommentLine, CommandList.erb___ERROR_CODE, "")>
    <InlineData("@F~$LABEL~", 2, LineKind.LabelLine, CommandList.erb__LABEL, "")>
    <InlineData("@F~#LATER~", 2, LineKind.AttributeLine, CommandList.erb__LATER, "")>
    <InlineData("@F~#PRI~", 2, LineKind.AttributeLine, CommandList.erb__PRI, "")>
    <InlineData("@F~#SINGLE~", 2, LineKind.AttributeLine, CommandList.erb__SINGLE, "")>
    <InlineData("@F~#FOO~", 2, LineKind.AttributeLine, CommandList.erb___ERROR_CODE, "#FOO は定義されていない性質です。")>
    <InlineData("@F X~", 1, LineKind.FunctionLine, CommandList.erb__ATMARK, "@の後に空白文字を入れたり、引数を与えてはいけません。")>
    <InlineData("@F~　PRINTL A~", 2, LineKind.CommandLine, CommandList.erb_PRINTL, "インデントに全角スペースを使うことはできません。")>
    <InlineData("@F~printl a~", 2, LineKind.CommandLine, CommandList.erb_PRINTL, "命令に小文字を混在させないでください。")>
    <InlineData("@F~FOO BAR~", 2, LineKind.ErrorLine, CommandList.erb___ERROR_CODE, "種類が不明な行です。誤字脱字、スペースの入れ忘れ等がないか確認してください。")>
    Public Sub LineKinds(ByVal source As String, ByVal lineNumber As Integer, ByVal kind As LineKind, ByVal command As CommandList, ByVal message As String)
        Dim erb As ERBFile = Analyze(source)
        ' Results are 0-based while errors are keyed by line number, so line n is read at index n
        ' - 1.
        Dim line As ERBLineData = erb.AnalyzedResults(lineNumber - 1)
        Assert.Equal(kind, line.kind)
        Assert.Equal(command, line.command)
        AssertReported(erb, lineNumber, message)
    End Sub

    <Theory>
    <InlineData("@F~BAR X,Y,10~", "")>
    <InlineData("@F~BAR A~", "BAR(L) [数値型変数] , [最大値] , [長さ] の書式になっているか確認してください。")>
    <InlineData("@F~BAR A,B,C~", "BAR(L)の三番目の引数は整数の数字です。")>
    <InlineData("@F~TIMES A , 1.5~", "")>
    <InlineData("@F~TIMES A~", "TIMES [数値型変数] , [小数値] の書式になっているか確認してください。")>
    <InlineData("@F~TIMES A , B~", "TIMESの二番目の引数は小数の数字です。")>
    <InlineData("@F~BEGIN SHOP~", "")>
    <InlineData("@F~BEGIN FOO~", "FOOはBEGINの引数として使えない文字列です。")>
    <InlineData("@F~BEGIN TRAIN SHOP~", "BEGINがもてる引数は一つだけです。")>
    <InlineData("@F~RETURN~", "【擬似エラー】RETURNに引数を与えない場合は数字の[0]が返ります。")>
    <InlineData("@F~RETURN A~", "RETURNには整数以外の引数を与えることはできません。")>
    <InlineData("@F~PRINT_ABL TARGET~", "")>
    <InlineData("@F~PRINT_ABL FOO~", "この命令に使えない引数です。")>
    <InlineData("@F~PRINT_ABL A B~", "この命令に引数を複数渡してはいけません。")>
    <InlineData("@F~CALL FOO BAR~", "この命令に引数を複数渡してはいけません。")>
    <InlineData("@F~PRINTFORM {A} %STR:1%~", "")>
    <InlineData("@F~PRINTFORM {A~", "数値型変数を組み込む括弧対 { ～ } が正しく使われていません。")>
    <InlineData("@F~PRINTFORM %STR:1~", "文字列型変数を組み込む記号対 % ～ % が正しく使われていません。")>
    <InlineData("@F~PRINTFORM %A%~", "Aは文字列型の変数ではありません。")>
    <InlineData("@F~PRINTV A, 'X~", "")>
    <InlineData("@F~PRINTV A,,B~", "コンマの前後は変数か、アポストロフィ( ' )から始まる文字列のどちらかのみです。")>
    <InlineData("@F~WAIT X~", "WAIT の後ろに空白文字を入れたり、引数を与えたりしないでください。")>
    Public Sub CommandArguments(ByVal source As String, ByVal message As String)
        AssertReported(source, 2, message)
    End Sub

    ''' <summary>
    ''' FLAG:9998 passes while 9999 fails, and EQUIP's second subscript fails at 99. STR:1 with an
    ''' empty right side is accepted, while A with an empty right side is not. IF rows add ENDIF, so
    ''' only the condition is judged and no unclosed-block error appears.
    ''' </summary>
    <Theory>
    <InlineData("@F~A = (B + 1) * 2~", "")>
    <InlineData("@F~A=1~", "代入演算子の前にはタブ/スペースを入れてください。")>
    <InlineData("@F~A =~", "代入式のようですが、右辺がありません。")>
    <InlineData("@F~A ==~", "代入式のようですが、右辺がありません。")>
    <InlineData("@F~=1~", "代入式のようですが、左辺を認識できません。")>
    <InlineData("@F~FLAG:(A)=1~", "代入演算子の前にはタブ/スペースを入れてください。")>
    <InlineData("@F~STR:1 =~", "")>
    <InlineData("@F~A == 1~", "代入演算子としても == は使えますが、 = を使うようにしてください。")>
    <InlineData("@F~A += 1~", "")>
    <InlineData("@F~A = (1 + 2~", "行末までに括弧が閉じ切れていません。")>
    <InlineData("@F~A = 1 + 2)~", "計算式中で右括弧が過剰です。左括弧との組み合わせを確認してください。")>
    <InlineData("@F~A = 1 2~", "変数や数値の連続は式として成立しません。当該行の式チェックはこれ以上行いません。")>
    <InlineData("@F~A = 1 +~", "演算子で式を終えることはできません。")>
    <InlineData("@F~IF FLAG:(A)+1~ENDIF~", "")>
    <InlineData("@F~IF  ~ENDIF~", "命令に対する引数、もしくは括弧中などが空白となっています。記入漏れを確認してください。")>
    <InlineData("@F~IF A = 1~ENDIF~", "代入演算子 = は比較式中では使えません。比較演算子か複合代入演算子のタイプミスはありませんか？")>
    <InlineData("@F~FOO = 1~", "FOOは左辺には使えない変数です。")>
    <InlineData("@F~FLAG:9998 = 1~", "")>
    <InlineData("@F~FLAG:9999 = 1~", "9998以下の数字を使用してください。")>
    <InlineData("@F~EQUIP:0:99 = 1~", "98以下の数字を使用してください。")>
    <InlineData("@F~STR = 1~", "STRを使う場合には、必ずSTR:10のように添え字をつけてください。")>
    Public Sub AssignmentsAndExpressions(ByVal source As String, ByVal message As String)
        AssertReported(source, 2, message)
    End Sub

    <Fact>
    Public Sub UnarySignAfterOperatorIsKept()
        ' The minus after * is unary. The stored expression joins tokens with single spaces, so
        ' "-1" comes back as "- 1" and no error is raised.
        Dim erb As ERBFile = Analyze("@F~A = B * -1~")

        Assert.Equal("A = B * - 1", erb.AnalyzedResults(1).expression)
        Assert.Empty(erb.ErrorList)
    End Sub
End Class
