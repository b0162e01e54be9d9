' Builds a tree view of one analyzed ERB file: the load handler lists the file names held in
' MainWindow.m_AnalyzedData, and picking one redraws the tree through ShowTree. ShowTree walks the
' analyzed lines in order and keeps a stack of open parent line numbers, so function lines become
' top-level nodes and IF/REPEAT blocks nest under them. AppendNode adds each node under its
' parent's line number and colours it by command or by error state.
Imports System.Windows.Forms
Imports System.Drawing
Public Class TreeView
    Private Sub TreeView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim AnalyzedFilename As String
        For Each AnalyzedFilename In MainWindow.m_AnalyzedData.Keys
            '解析済みのファイル名を一覧に出す
            Me.DisplayAnalyzedFilename.Items.Add(AnalyzedFilename)
        Next

    End Sub

    ''' <summary>
    ''' The selected item's text is used as the key into m_AnalyzedData, so it must match a key
    ''' exactly.
    ''' </summary>
    Private Sub ChangeDisplayFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayAnalyzedFilename.SelectedIndexChanged
        'リストが変更されたら表示を変える
        ShowTree(Me.DisplayAnalyzedFilename.Text)
    End Sub

    Private Sub ShowTree(ByVal Filename As String)

        Dim AnalyzeInf As ERBAnalyzer.ERBFile
        Dim oneLine As ERBAnalyzer.ERBLineData
        ' Stack of the line numbers of open parents; entry 0 holds 0, which stands for the tree's
        ' root.
        Dim Parent(-1) As Integer
        Dim LastParent As Integer
        Dim Database As New ERBAnalyzer.ERB_Database
        Dim ErrorCount As Integer
        Dim Message As String

        With Me
            'ツリーをクリア
            .EraTreeView.Nodes.Clear()
            '処理本体
            AnalyzeInf = MainWindow.m_AnalyzedData(Filename)
            ReDim Parent(0)
            Parent(0) = 0
            ' Lets pending window messages, such as the repaint after clearing, run before the
            ' long loop.
            System.Windows.Forms.Application.DoEvents()
            .MakeTreeViewProgressbar.Maximum = AnalyzeInf.AnalyzedResults.Count
            Dim i As Integer
            i = 1
            ' i is the 1-based line number shown in the tree and used as the node key; the results
            ' list itself is read at i - 1.
            Do While i <= AnalyzeInf.AnalyzedResults.Count
                .MakeTreeViewProgressbar.Value = i
                oneLine = AnalyzeInf.AnalyzedResults(i - 1)
                ErrorCount = oneLine.errorlist.Count
                Select Case oneLine.kind
                    Case ERBAnalyzer.LineKind.FunctionLine
                        '関数行の登録
                        ReDim Preserve Parent(0)
                        ' A function line cuts the stack back to the root entry, so blocks still
                        ' open from the previous function do not swallow it.
                        Parent(0) = 0
                        Message = Database.getERBCommand(oneLine.command) & oneLine.argument
                        Call AppendNode(i, Parent(0), oneLine.command, ErrorCount, Message)
                        ' Pushes the function line, so the lines that follow nest under it until
                        ' the next function line.
                        ReDim Preserve Parent(Parent.Length)
                        Parent(Parent.Length - 1) = i
                        LastParent = i
                    Case ERBAnalyzer.LineKind.CommandLine
                        'コマンド行の登録
                        If ErrorCount = 0 Then
                            Message = String.Format("{0} {1}", Database.getERBCommand(oneLine.command), oneLine.argument)
                        Else
                            ' Only the first entry of errorlist is shown, in 【】 after the
                            ' argument.
                            Message = String.Format("{0} {1} 【{2}】", Database.getERBCommand(oneLine.command), oneLine.argument, oneLine.errorlist(0))
                        End If
                        Select Case oneLine.command
                            Case ERBAnalyzer.CommandList.erb_IF, ERBAnalyzer.CommandList.erb_REPEAT
                                'IF開始の場合はネストを増やす
                                If LastParent > Parent(Parent.Length - 1) Then
                                    Call AppendNode(i, Parent(Parent.Length - 1), oneLine.command, ErrorCount, Message)
                                Else
                                    Call AppendNode(i, Parent(Parent.Length - 1), oneLine.command, ErrorCount, Message)
                                End If
                                ReDim Preserve Parent(Parent.Length)
                                Parent(Parent.Length - 1) = i
                                LastParent = i
                            ' Because the stack is left unchanged, ELSEIF/ELSE appear as children
                            ' of the open IF, and later lines keep nesting under that IF.
                            Case ERBAnalyzer.CommandList.erb_ELSEIF, ERBAnalyzer.CommandList.erb_ELSE
                                'ELSE條件つきIFの場合はネストを増やさない
                                Call AppendNode(i, Parent(Parent.Length - 1), oneLine.command, ErrorCount, Message)
                                LastParent = i
                            Case ERBAnalyzer.CommandList.erb_ENDIF, ERBAnalyzer.CommandList.erb_REND
                                'IF終了の場合はネストを減らす
                                Call AppendNode(i, Parent(Parent.Length - 1), oneLine.command, ErrorCount, Message)
                                ' The end line was appended inside its block just above, so it
                                ' shows as the block's last child. This then drops that block from
                                ' the stack; an end line with no open block keeps the root entry.
                                If Parent.Length > 1 Then ReDim Preserve Parent(Parent.Length - 2)
                            Case ERBAnalyzer.CommandList.erb_SIF
                                'SIFはネストを増やさない
                                Call AppendNode(i, Parent(Parent.Length - 1), oneLine.command, ErrorCount, Message)
                            ' Other commands are left out of the tree unless the analyzer recorded
                            ' an error for them.
                            Case Else
                                '一行IFの場合、関数行扱いになる
                                If ErrorCount > 0 Then
                                    '解析エラーが起きている場合のみ表示
                                    Call AppendNode(i, Parent(Parent.Length - 1), oneLine.command, ErrorCount, Message)
                                End If
                        End Select
                    Case Else
                        '解析エラーが起きている場合のみ表示
                        If ErrorCount > 0 Then
                            ' Non-command lines show their expression text rather than a command
                            ' name.
                            Message = String.Format("{0} 【{1}】", oneLine.expression, oneLine.errorlist(0))
                            Call AppendNode(i, Parent(Parent.Length - 1), oneLine.command, ErrorCount, Message)
                        End If
                End Select

                i = i + 1
            Loop
            .MakeTreeViewProgressbar.Value = 0
        End With

    End Sub

    ''' <summary>
    ''' Line becomes both the node key and the "[Line]" prefix of its text; ParentLine picks the
    ''' node to add under, with 0 meaning the root.
    ''' </summary>
    Private Sub AppendNode(ByVal Line As Integer, ByVal ParentLine As Integer, ByVal command As ERBAnalyzer.CommandList, ByVal errorCount As Integer, ByVal Commands As String)
        'ツリービューへノードを追加する
        Dim objNodes As System.Windows.Forms.TreeNodeCollection
        Dim ExistentNodes As TreeNode()
        Dim Message As String

        With Me

            Message = String.Format("[{0}] {1}", Line, Commands)
            objNodes = .EraTreeView.Nodes()
            If ParentLine <> 0 Then
                ' The search covers every level, using the key set when the parent node was added.
                ' If no node has that key, for example because an erroneous parent was skipped,
                ' the new node falls back to the root.
                ExistentNodes = objNodes.Find(ParentLine.ToString(), True)
                If ExistentNodes.Length <> 0 Then
                    objNodes = ExistentNodes(0).Nodes()
                End If
            End If
            ' Error-free nodes are coloured by command; anything not listed, such as a line shown
            ' only for its error, would be red.
            If errorCount = 0 Then
                Select Case command
                    Case ERBAnalyzer.CommandList.erb__ATMARK
                        objNodes.Add(Line.ToString(), Message).ForeColor = Color.DarkGreen
                    Case ERBAnalyzer.CommandList.erb_IF, ERBAnalyzer.CommandList.erb_ENDIF
                        objNodes.Add(Line.ToString(), Message).ForeColor = Color.Brown
                    Case ERBAnalyzer.CommandList.erb_ELSEIF, ERBAnalyzer.CommandList.erb_ELSE
                        objNodes.Add(Line.ToString(), Message).ForeColor = Color.SaddleBrown
                    Case ERBAnalyzer.CommandList.erb_SIF
                        objNodes.Add(Line.ToString(), Message).ForeColor = Color.DarkViolet
                    Case ERBAnalyzer.CommandList.erb_REPEAT, ERBAnalyzer.CommandList.erb_REND
                        objNodes.Add(Line.ToString(), Message).ForeColor = Color.Indigo
                    Case Else
                        objNodes.Add(Line.ToString(), Message).ForeColor = Color.Red
                End Select
            Else
                ' Any error marks the node with a yellow background, whatever its command.
                With objNodes.Add(Line.ToString(), Message)
                    .BackColor = Color.Yellow
                    .ForeColor = Color.Red
                End With
            End If

        End With

    End Sub

    Private Sub ExpandTreeView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpandAllButton.Click
        Me.EraTreeView.ExpandAll()
    End Sub

    Private Sub CollapseTreeView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CollapseAllButton.Click
        Me.EraTreeView.CollapseAll()
    End Sub

End Class
