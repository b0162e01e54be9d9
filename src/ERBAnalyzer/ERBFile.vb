' Runs a whole ERB script, given as an array of lines, through per-line analysis and then a
' block-structure check, collecting error messages keyed by 1-based line number. The constructor
' turns each line into an ERBLineData, stores it in order, merges that line's own errors, and then
' updates counters for open IF blocks, for which IF levels have already had an ELSE, and for
' whether a REPEAT is open. Both AddError overloads read the shared m_index to decide which line
' an error belongs to, so they must be called while the loop still points at the offending line.
' Many structural errors end the constructor at once, so results then cover only the lines up to
' that point.
Namespace ERBAnalyzer
Public Structure ERBFile
    ''' <summary>
    ''' Current 0-based line. It is both the constructor's loop variable and the source of the line
    ''' key that AddError uses.
    ''' </summary>
    Private m_index As Integer
    Private m_totalIndex As Integer
    ''' <summary>
    ''' Key is the 1-based line number (m_index + 1). Each line holds at most one message list,
    ''' because a later AddError for the same line replaces the earlier one.
    ''' </summary>
    Private m_errorList As Dictionary(Of Integer, List(Of String))
    ''' <summary>
    ''' One entry per analyzed line, in input order, so entry i belongs to data(i). After an early
    ''' exit it stops at the line that failed.
    ''' </summary>
    Private m_lineData As List(Of ERBLineData)
    Public ReadOnly Property ErrorList() As Dictionary(Of Integer, List(Of String))
        Get
            Return Me.m_errorList
        End Get
    End Property
    Public ReadOnly Property AnalyzedResults() As List(Of ERBLineData)
        Get
            Return Me.m_lineData
        End Get
    End Property

    '***************************************
    'コンストラクタ
    '***************************************
    Public Sub New(ByVal data() As String, Optional ByVal doCheckArgument As Boolean = True, Optional ByVal doCheckExpression As Boolean = True, Optional ByVal doCheckDetail As Boolean = True)
        If data.Length = -1 Then Exit Sub
        ' The three check flags are passed unchanged to every ERBLineData. An empty array skips
        ' the loop and leaves both collections empty.
        Me.m_index = 0
        Me.m_totalIndex = data.Length
        Me.m_errorList = New Dictionary(Of Integer, List(Of String))
        Me.m_lineData = New List(Of ERBLineData)
        ' Number of IF blocks currently open, across the whole current function.
        Dim IFCount As Integer
        Dim bFirstFunction As Boolean = False
        ' Number of IF blocks opened since the current REPEAT began. An ELSE, ELSEIF or ENDIF
        ' inside a REPEAT with this at 0 would belong to an IF opened outside the loop.
        Dim REPEATIFCount As Integer
        ' Bit mask with one bit per IF depth: bit (depth-1) is set while that level has not yet
        ' had its ELSE.
        Dim ELSESetting As Integer
        Dim bREPEATSetting As Boolean = False

#Region "行ごとのエラーチェック"
        IFCount = 0
        REPEATIFCount = 0
        ELSESetting = 0
        For Me.m_index = 0 To Me.m_totalIndex - 1
            '１行解析 ===========================================
            Me.m_lineData.Add(New ERBLineData(data(Me.m_index), doCheckArgument, doCheckExpression, doCheckDetail))
            'エラーチェック処理へ
            Me.AddError(Me.m_lineData(Me.m_index).errorlist)

            '関数設定が入る前の命令なら違反（CommentLineとNullLineだけ除く）
            If bFirstFunction = False Then
                ' Until the first function declaration, only blank and comment lines are allowed.
                ' Continue For means the first other line gets none of the structural checks
                ' below, including the last-line checks if it is also the final line.
                Select Case Me.m_lineData(m_index).kind
                    Case LineKind.NullLine, LineKind.CommentLine  'nothing to do
                    Case LineKind.FunctionLine : bFirstFunction = True
                    Case Else
                        Me.AddError("一番最初の命令は関数宣言【@】でなくてはいけません。")
                        ' The flag is set even on error, so this message appears at most once and
                        ' later lines are checked normally.
                        bFirstFunction = True
                End Select
                Continue For
            End If

            'if-elseif-else-endif構文チェック
            Select Case Me.m_lineData(Me.m_index).kind
                Case LineKind.CommandLine
                    Select Case Me.m_lineData(Me.m_index).command
                        Case CommandList.erb_IF
                            'SIFとの同時使用をチェック
                            If (Me.m_index > 0) Then
                                If Me.m_lineData(Me.m_index - 1).command = CommandList.erb_SIF Then
                                    Me.AddError("SIFの次行にIFを入れないでください。バグの原因となります。", "*** これ以降の行についてはエラーチェックを行いません ***")
                                    Exit Sub
                                End If
                            End If
                            If bREPEATSetting Then REPEATIFCount = REPEATIFCount + 1
                            IFCount = IFCount + 1
                            ' Sets the bit for the new depth. For example, with one IF already
                            ' open without an ELSE, ELSESetting is 1, and a nested IF makes
                            ' IFCount 2 and adds 2^1, giving 3.
                            ELSESetting = ELSESetting + CInt(2 ^ (IFCount - 1))
                        Case CommandList.erb_ELSEIF
                            'SIFとの同時使用をチェック
                            If (Me.m_index > 0) Then
                                If Me.m_lineData(Me.m_index - 1).command = CommandList.erb_SIF Then
                                    Me.AddError("SIFの次行にELSEIFを入れないでください。バグの原因となります。", "*** これ以降の行についてはエラーチェックを行いません ***")
                                    Exit Sub
                                End If
                            End If
                            If IFCount = 0 Then
                                Me.AddError("ELSEIFに対応するIFが見つかりません。", "*** これ以降の行についてはエラーチェックを行いません ***")
                                Exit Sub
                            End If
                            If bREPEATSetting AndAlso REPEATIFCount = 0 Then
                                Me.AddError("REPEAT-REND内で、ELSEIFに対応するIFが見つかりません。", "*** これ以降の行についてはエラーチェックを行いません ***")
                                Exit Sub
                            End If
                            ' Because ENDIF clears deeper bits, ELSESetting is below 2^(IFCount-1)
                            ' only when the current level's bit is cleared. For example, IF (1)
                            ' then ELSE (0) then ELSEIF gives 0 < 1, so the ELSE-before-ELSEIF
                            ' error is raised.
                            If ELSESetting < 2 ^ (IFCount - 1) Then
                                Me.AddError("ELSEの後にELSEIFが来ています。", "*** これ以降の行についてはエラーチェックを行いません ***")
                                Exit Sub
                            End If
                        Case CommandList.erb_ELSE
                            ' Clears this level's bit before validation. A second ELSE at the same
                            ' level subtracts the bit again and drives the mask negative. For
                            ' example, IF (1), ELSE (0), ELSE (-1) is caught by the check below.
                            ELSESetting = ELSESetting - CInt(2 ^ (IFCount - 1))
                            'SIFとの同時使用をチェック
                            If (Me.m_index > 0) Then
                                If Me.m_lineData(Me.m_index - 1).command = CommandList.erb_SIF Then
                                    Me.AddError("SIFの次行にELSEを入れないでください。バグの原因となります。", "*** これ以降の行についてはエラーチェックを行いません ***")
                                    Exit Sub
                                End If
                            End If
                            If IFCount = 0 Then
                                Me.AddError("ELSEに対応するIFが見つかりません。", "*** これ以降の行についてはエラーチェックを行いません ***")
                                Exit Sub
                            End If
                            If bREPEATSetting AndAlso REPEATIFCount = 0 Then
                                Me.AddError("REPEAT-REND内で、ELSEに対応するIFが見つかりません。", "*** これ以降の行についてはエラーチェックを行いません ***")
                                Exit Sub
                            End If
                            If ELSESetting < 0 Then
                                Me.AddError("一つのIFでELSEは一度しか使えません。", "*** これ以降の行についてはエラーチェックを行いません ***")
                                Exit Sub
                            End If
                        Case CommandList.erb_ENDIF
                            'SIFとの同時使用をチェック
                            If (Me.m_index > 0) Then
                                If Me.m_lineData(Me.m_index - 1).command = CommandList.erb_SIF Then
                                    Me.AddError("SIFの次行にENDIFを入れないでください。バグの原因となります。", "*** これ以降の行についてはエラーチェックを行いません ***")
                                    Exit Sub
                                End If
                            End If
                            If IFCount = 0 Then
                                Me.AddError("ENDIFに対応するIFが見つかりません。", "*** これ以降の行についてはエラーチェックを行いません ***")
                                Exit Sub
                            End If
                            If bREPEATSetting AndAlso REPEATIFCount = 0 Then
                                Me.AddError("REPEAT-REND内で、ENDIFに対応するIFが見つかりません。", "*** これ以降の行についてはエラーチェックを行いません ***")
                                Exit Sub
                            End If
                            ' Clears the level's bit only if it is still set, that is, when no
                            ' ELSE was seen, so that the bits above the new depth are always zero
                            ' after closing.
                            If ELSESetting >= 2 ^ (IFCount - 1) Then
                                ELSESetting = ELSESetting - CInt(2 ^ (IFCount - 1))
                            End If
                            IFCount = IFCount - 1
                            If bREPEATSetting Then REPEATIFCount = REPEATIFCount - 1
                        Case CommandList.erb_REPEAT
                            'SIFとの同時使用をチェック
                            If (Me.m_index > 0) AndAlso Me.m_lineData(Me.m_index - 1).command = CommandList.erb_SIF Then
                                ' This SIF case records an error without stopping, and the REPEAT
                                ' is still treated as open. Through the ElseIf, the nested-REPEAT
                                ' check is then not reached for this line.
                                Me.AddError("SIFの次行にREPEATを入れないでください。バグの原因となります。")
                            ElseIf bREPEATSetting Then
                                ' REPEAT blocks cannot nest: only one boolean tracks them.
                                Me.AddError("REPEAT-REPEATの入れ子が発生しています。", "*** これ以降の行についてはエラーチェックを行いません ***")
                                Exit Sub
                            End If
                            bREPEATSetting = True
                        Case CommandList.erb_BREAK, CommandList.erb_CONTINUE
                            If bREPEATSetting = False Then
                                ' The message is built from the text that
                                ' ERB_Database.getERBCommand returns for this command code.
                                Me.AddError(New ERB_Database().getERBCommand(Me.m_lineData(Me.m_index).command) & "はREPEAT-REND構文の中以外では使えません。")
                            End If
                        Case CommandList.erb_REND
                            'SIFとの同時使用をチェック
                            If (Me.m_index > 0) Then
                                If Me.m_lineData(Me.m_index - 1).command = CommandList.erb_SIF Then
                                    Me.AddError("SIFの次行にRENDを入れないでください。バグの原因となります。", "*** これ以降の行についてはエラーチェックを行いません ***")
                                    Exit Sub
                                End If
                            End If
                            If bREPEATSetting = False Then
                                Me.AddError("RENDに対応するREPEATが見つかりません。", "*** これ以降の行についてはエラーチェックを行いません ***")
                                Exit Sub
                            End If
                            ' A REND may close the loop only after every IF opened inside it has
                            ' been closed by ENDIF.
                            If REPEATIFCount > 0 Then
                                Me.AddError("REPEAT-REND構文中でIFが閉じ切れていません。", "*** これ以降の行についてはエラーチェックを行いません ***")
                                Exit Sub
                            End If
                            bREPEATSetting = False
                        Case CommandList.erb_SIF
                            If (Me.m_index > 0) Then
                                If Me.m_lineData(Me.m_index - 1).command = CommandList.erb_SIF Then
                                    ' Two SIF lines in a row are reported, but analysis continues.
                                    Me.AddError("SIFの次行にSIFを入れないでください。バグの原因となります。")
                                End If
                            End If
                        ' These commands need no block-structure handling here and leave all
                        ' counters untouched.
                        Case CommandList.erb_CALL, _
                             CommandList.erb_DELCHARA, _
                             CommandList.erb_DRAWLINE, _
                             CommandList.erb_GOTO, _
                             CommandList.erb_INPUT, _
                             CommandList.erb_INPUTS, _
                             CommandList.erb_JUMP, _
                             CommandList.erb_LOADGAME, _
                             CommandList.erb_PRINT, _
                             CommandList.erb_PRINTC, _
                             CommandList.erb_PRINTFORM, _
                             CommandList.erb_PRINTFORML, _
                             CommandList.erb_PRINTFORMS, _
                             CommandList.erb_PRINTFORMSL, _
                             CommandList.erb_PRINTFORMSW, _
                             CommandList.erb_PRINTFORMW, _
                             CommandList.erb_PRINTL, _
                             CommandList.erb_PRINTS, _
                             CommandList.erb_PRINTSL, _
                             CommandList.erb_PRINTSW, _
                             CommandList.erb_PRINTV, _
                             CommandList.erb_PRINTVL, _
                             CommandList.erb_PRINTVW, _
                             CommandList.erb_PRINTW, _
                             CommandList.erb_PRINT_ABL, _
                             CommandList.erb_PRINT_EXP, _
                             CommandList.erb_PRINT_ITEM, _
                             CommandList.erb_PRINT_MARK, _
                             CommandList.erb_PRINT_PALAM, _
                             CommandList.erb_PRINT_SHOPITEM, _
                             CommandList.erb_PRINT_TALENT, _
                             CommandList.erb_PUTFORM, _
                             CommandList.erb_QUIT, _
                             CommandList.erb_RESTART, _
                             CommandList.erb_RETURN, _
                             CommandList.erb_SAVEGAME, _
                             CommandList.erb_TIMES, _
                             CommandList.erb_UPCHECK, _
                             CommandList.erb_WAIT
                    End Select
                Case Else
                    '関数宣言チェック
                    Select Case Me.m_lineData(Me.m_index).kind
                        Case LineKind.ExpressionLine 'nothing to do
                        Case LineKind.CommandLine    '上で処理済みなので何もしない
                        Case LineKind.ErrorLine      'nothing to do
                        Case LineKind.NullLine
                            If (Me.m_index > 0) Then
                                If Me.m_lineData(Me.m_index - 1).command = CommandList.erb_SIF Then
                                    ' Blank, comment, label and attribute lines after an SIF only
                                    ' produce a warning-style error, and checking continues.
                                    Me.AddError("SIFの次の行が空白行だと、SIFは無意味です。")
                                End If
                            End If
                        Case LineKind.CommentLine
                            If (Me.m_index > 0) Then
                                If Me.m_lineData(Me.m_index - 1).command = CommandList.erb_SIF Then
                                    Me.AddError("SIFの次の行がコメント行だと、SIFは無意味です。")
                                End If
                            End If
                        Case LineKind.LabelLine
                            If (Me.m_index > 0) Then
                                If Me.m_lineData(Me.m_index - 1).command = CommandList.erb_SIF Then
                                    Me.AddError("SIFの次の行にラベルを置いても、SIFの影響を受けません。")
                                End If
                            End If
                        Case LineKind.AttributeLine
                            If (Me.m_index > 0) Then
                                If Me.m_lineData(Me.m_index - 1).command = CommandList.erb_SIF Then
                                    Me.AddError("SIFの次の行に属性（#～）を置いても、SIFの影響を受けません。")
                                End If
                            End If
                        Case LineKind.FunctionLine
                            '部分入れ子のIF-ENDIFを検出
                            If IFCount > 0 Then
                                Me.AddError("IF-ENDIF構文が閉じられる前に関数宣言【@】が出ました。")
                                bREPEATSetting = False
                                IFCount = 0
                                REPEATIFCount = 0
                                ELSESetting = 0
                                Exit Select
                            End If
                            If bREPEATSetting Then
                                Me.AddError("REPEAT-REND構文が閉じられる前に関数宣言【@】が出ました。")
                                bREPEATSetting = False
                                IFCount = 0
                                REPEATIFCount = 0
                                ELSESetting = 0
                                Exit Select
                            End If

                            'SIFとの同時使用をチェック
                            If (Me.m_index > 0) Then
                                If Me.m_lineData(Me.m_index - 1).command = CommandList.erb_SIF Then
                                    Me.AddError("SIFの次行に関数宣言@を入れないでください。", "*** これ以降の行についてはエラーチェックを行いません ***")
                                    Exit Sub
                                End If
                            End If
                    End Select
            End Select
            ' End-of-file checks run only on the last iteration. An unclosed IF is reported before
            ' an unclosed REPEAT, and either one stops before the final-line rule.
            If Me.m_index = Me.m_totalIndex - 1 Then
                If IFCount > 0 Then
                    Me.AddError("ファイル末尾までにIFが閉じ切れていません。", "*** これ以降の行についてはエラーチェックを行いません ***")
                    Exit Sub
                End If
                If bREPEATSetting Then
                    Me.AddError("ファイル末尾までにREPEATが閉じ切れていません。", "*** これ以降の行についてはエラーチェックを行いません ***")
                    Exit Sub
                End If
                'エラーチェック
                Select Case Me.m_lineData(Me.m_index).kind
                    Case LineKind.NullLine, LineKind.CommentLine 'nothing to do
                    ' The final line must be blank or a comment. Any other kind gets this error,
                    ' which replaces that line's parse errors.
                    Case Else : Me.AddError("最終行は[EOF]のみにしてください。")
                End Select
            End If
        Next
#End Region

    End Sub

    '***************************************
    'エラーをリストに追加
    'リストが既にある場合、上書きする
    '***************************************
    Private Sub AddError(ByVal ParamArray errorMessages As String())
        ' Copies the messages into a new list and stores it under the current 1-based line. Any
        ' existing entry for that line is overwritten, so a second structural error on the same
        ' line keeps only the later messages.
        Dim data As New List(Of String)
        For Each errm In errorMessages
            data.Add(errm)
        Next
        If Me.m_errorList.ContainsKey(Me.m_index + 1) Then
            Me.m_errorList(Me.m_index + 1) = data
        Else
            Me.m_errorList.Add(Me.m_index + 1, data)
        End If
    End Sub
    Private Sub AddError(ByVal errorMessages As List(Of String))
        ' An empty list is ignored, so lines without parse errors create no entry and do not erase
        ' anything already stored for that line.
        If errorMessages.Count = 0 Then Exit Sub
        If Me.m_errorList.ContainsKey(Me.m_index + 1) Then
            Me.m_errorList(Me.m_index + 1) = errorMessages
        Else
            Me.m_errorList.Add(Me.m_index + 1, errorMessages)
        End If
    End Sub

End Structure
End Namespace
