Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Reflection

''' <summary>The jobs of the main window, the tree view and the message dialog.</summary>
Public Class MainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh random folder under the temp directory for each test instance. The constructor
    ''' creates it and Dispose deletes it with everything in it.
    ''' </summary>
    Private ReadOnly m_folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Private ReadOnly m_window As MainWindow

    ''' <summary>
    ''' xUnit builds a new instance per test, so each test gets its own folder. The window is the
    ''' program's default MainWindow instance taken from My.Forms.
    ''' </summary>
    Public Sub New()
        IO.Directory.CreateDirectory(m_folder)
        m_window = Forms.MainWindow
    End Sub

    ''' <summary>
    ''' The open forms are copied with ToList, because disposing a form removes it from OpenForms
    ''' during the loop. The default TreeView and MainWindow are then set to Nothing, so the next
    ''' test's access creates new instances instead of returning disposed ones.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Forms.TreeView = Nothing
        Forms.MainWindow = Nothing
        IO.Directory.Delete(m_folder, True)
    End Sub

    Private Function WriteBad(ByVal name As String) As String
        Return WriteErb(m_folder, name, "@SYSTEM_TITLE", "IF A == 1", "  PRINTL あいう", "  A = 1", "ENDIF",
                        "printl abc", "REPEAT 3", "  BREAK", "REND", "BREAK", "RETURN")
    End Function

    ''' <summary>
    ''' Builds the text the result box shows for one message. For example, 6 and message m give
    ''' "6行目", a newline, four spaces, m and a newline.
    ''' </summary>
    Private Function Report(ByVal lineNumber As Integer, ByVal message As String) As String
        Return lineNumber & "行目" & Environment.NewLine & "    " & message & Environment.NewLine
    End Function

    ''' <summary>
    ''' Follows the folder-check route: the window's private GetErbListInFolder lists the temp
    ''' folder, and that list goes straight to AnalyzeManyFiles.
    ''' </summary>
    Private Sub AnalyzeFolder()
        CallPrivate(m_window, "AnalyzeManyFiles", CallPrivate(m_window, "GetErbListInFolder", m_folder))
    End Sub

    Private Function AnalyzeTwoFiles() As String
        Dim second As String = WriteErb(m_folder, "B.ERB", "@B", "FOO BAR")
        CallPrivate(m_window, "AnalyzeManyFiles", New List(Of String) From {WriteBad("A.ERB"), second})
        Return second
    End Function

    <Fact>
    Public Sub Job01_StartCreatesMainWindowWithTitleAndVersion()
        ' OnCreateMainForm is protected, so it is called through reflection. The MainForm it sets
        ' is read from the base class's non-public property and must be the same default window
        ' the test holds.
        Dim app As New Global.ERBChecker.My.MyApplication()
        CallPrivate(app, "OnCreateMainForm")
        Dim mainForm = GetType(WindowsFormsApplicationBase).GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app)
        Assert.Same(m_window, mainForm)

        m_window.Show()
        Assert.Equal("ERBChecker", m_window.Text)
        Assert.Equal("ver. 1.0.0.0", m_window.ERBCheckerVer.Text)
    End Sub

    <Fact>
    Public Sub Job02_FolderReportsFirstErrorFileByLine()
        Dim bad As String = WriteBad("BAD.ERB")
        ' GOOD.ERB has no errors, so only BAD.ERB enters the combo box, and its report is the one
        ' shown.
        WriteErb(m_folder, "GOOD.ERB", "@GOOD", "A = 1")

        AnalyzeFolder()

        Assert.Equal({bad}, m_window.ErrorFileComboBox.Items.Cast(Of String)())
        Dim text As String = m_window.ResultBox.Text
        Assert.StartsWith("ファイルパス: " & bad & Environment.NewLine & "最終更新: ", text)
        Assert.Contains(Report(6, "命令に小文字を混在させないでください。"), text)
        Assert.Contains(Report(10, "BREAKはREPEAT-REND構文の中以外では使えません。"), text)
    End Sub

    <Fact>
    Public Sub Job02_ParentFolderAndAFileInItAreCheckedOnce()
        Dim bad As String = WriteBad("BAD.ERB")
        Dim before As String = Environment.CurrentDirectory
        ' This changes the process-wide current directory. Finally restores it, and tests do not
        ' run in parallel, so later tests resolve paths as before.
        Environment.CurrentDirectory = IO.Directory.CreateDirectory(IO.Path.Combine(m_folder, "SUB")).FullName
        Try
            ' The parent folder is listed as ".." and the same file is then appended by its
            ' absolute path. The combo box must hold it once, under the absolute path.
            Dim files As List(Of String) = CallPrivate(m_window, "GetErbListInFolder", "..")
            files.Add(bad)
            CallPrivate(m_window, "AnalyzeManyFiles", files)
        Finally
            Environment.CurrentDirectory = before
        End Try

        Assert.Equal({bad}, m_window.ErrorFileComboBox.Items.Cast(Of String)())
        Assert.StartsWith("ファイルパス: " & bad, m_window.ResultBox.Text)
    End Sub

    ''' <summary>
    ''' With nothing to report, exactly one MessageDialog opens and the window stays disabled while
    ''' it is open. The .TXT row writes no ERB file at all.
    ''' </summary>
    <Theory>
    <InlineData("GOOD.ERB", "エラーはありませんでした。")>
    <InlineData("GOOD.TXT", "ERBファイルは見つかりませんでした。")>
    Public Sub Job02_NothingToReportOpensDialog(ByVal fileName As String, ByVal message As String)
        WriteErb(m_folder, fileName, "@GOOD", "A = 1")

        AnalyzeFolder()

        Assert.Equal({message}, DialogTexts())
        Assert.Empty(m_window.ErrorFileComboBox.Items)
        Assert.False(m_window.Enabled)
    End Sub

    <Fact>
    Public Sub Job03_DropChecksFilesAndRefusesMissingPaths()
        Dim bad As String = WriteBad("BAD.ERB")
        ' Builds drag arguments that carry a file-drop list. The effect starts at None, so any
        ' other value must come from the handler.
        Dim drag = Function(paths As String()) New DragEventArgs(New DataObject(DataFormats.FileDrop, paths), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)

        ' One path does not exist, so DragEnter leaves the effect at None for the whole drop, even
        ' though the other file is real.
        Dim refused = drag({bad, IO.Path.Combine(m_folder, "MISSING.ERB")})
        CallPrivate(m_window, "MainWindow_DragEnter", m_window, refused)
        Assert.Equal(DragDropEffects.None, refused.Effect)

        Dim accepted = drag({bad})
        CallPrivate(m_window, "MainWindow_DragEnter", m_window, accepted)
        Assert.Equal(DragDropEffects.Copy, accepted.Effect)
        ' A drop of existing files is analyzed the same way as a folder check.
        CallPrivate(m_window, "MainWindow_DragDrop", m_window, accepted)
        Assert.Equal({bad}, m_window.ErrorFileComboBox.Items.Cast(Of String)())
        Assert.Contains(Report(6, "命令に小文字を混在させないでください。"), m_window.ResultBox.Text)
    End Sub

    <Fact>
    Public Sub Job05_CurrentDirectoryIsCheckedWithRelativePaths()
        WriteBad("BAD.ERB")
        Dim before As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = m_folder
        Try
            ' The current-directory check lists files relative to ".", so the entry reads as "."
            ' plus the separator plus BAD.ERB, not the full path.
            Click(m_window, "AnalyzeCurrentDir")
        Finally
            Environment.CurrentDirectory = before
        End Try

        Dim expected As String = "." & IO.Path.DirectorySeparatorChar & "BAD.ERB"
        Assert.Equal({expected}, m_window.ErrorFileComboBox.Items.Cast(Of String)())
        Assert.StartsWith("ファイルパス: " & expected, m_window.ResultBox.Text)
    End Sub

    <Fact>
    Public Sub Job06_ChoosingAnotherFileShowsItsReport()
        Dim second As String = AnalyzeTwoFiles()
        ' The button is turned off first, so the final assertion shows that selecting a file
        ' enables it again.
        m_window.ReDoButton.Enabled = False

        ' Setting SelectedItem fires the combo box's selection handling, which fills the result
        ' box with that file's report.
        m_window.ErrorFileComboBox.SelectedItem = second

        Assert.StartsWith("ファイルパス: " & second, m_window.ResultBox.Text)
        Assert.Contains(Report(2, "種類が不明な行です。誤字脱字、スペースの入れ忘れ等がないか確認してください。"), m_window.ResultBox.Text)
        Assert.True(m_window.ReDoButton.Enabled)
    End Sub

    <Fact>
    Public Sub Job07_ReAnalyzeRefreshesOrDropsTheShownFile()
        Dim second As String = AnalyzeTwoFiles()
        m_window.ErrorFileComboBox.SelectedItem = second

        ' B.ERB now has a different error. ReAnalyze checks the shown file again and keeps it
        ' selected with the new report.
        WriteErb(m_folder, "B.ERB", "@B", "BAR A")
        Click(m_window, "ReAnalyze")
        Assert.Equal(second, m_window.ErrorFileComboBox.SelectedItem)
        Assert.Contains(Report(2, "BAR(L) [数値型変数] , [最大値] , [長さ] の書式になっているか確認してください。"), m_window.ResultBox.Text)

        ' Once B.ERB is clean, ReAnalyze opens a dialog naming it, drops it from the list and
        ' disables the re-run button.
        WriteErb(m_folder, "B.ERB", "@B", "A = 1")
        Click(m_window, "ReAnalyze")
        Assert.Equal({second & "のエラーは全て修正されました。"}, DialogTexts())
        Assert.DoesNotContain(second, m_window.ErrorFileComboBox.Items.Cast(Of String)())
        Assert.False(m_window.ReDoButton.Enabled)
    End Sub

    <Fact>
    Public Sub Job08_ClearErrorsEmptiesListAndDisablesButtons()
        WriteBad("BAD.ERB")
        AnalyzeFolder()

        Click(m_window, "ClearErrors")

        Assert.Empty(m_window.m_AnalyzedData)
        Assert.Empty(m_window.ErrorFileComboBox.Items)
        Assert.Equal("", m_window.ResultBox.Text)
        Assert.False(m_window.ClearErrorButton.Enabled OrElse m_window.ReDoButton.Enabled OrElse m_window.ShowTreeViewButton.Enabled OrElse m_window.ErrorFileGroup.Enabled)
    End Sub

    <Fact>
    Public Sub Job09_TreeViewNestsBlocksAndMarksErrors()
        Dim path As String = WriteErb(m_folder, "TREE.ERB", "@FUNC", "IF A == 1", "REPEAT 3", "PRINTL X", "REND",
                                      "ELSE", "SIF A == 2", "PRINTL Y", "ENDIF", "WAIT X")
        AnalyzeFolder()
        Click(m_window, "ShowTreeView")
        Dim tree As TreeView = Forms.TreeView
        Assert.Equal({path}, tree.DisplayAnalyzedFilename.Items.Cast(Of String)())

        tree.DisplayAnalyzedFilename.SelectedIndex = 0

        Dim func As TreeNode = Assert.Single(tree.EraTreeView.Nodes.Cast(Of TreeNode)())
        Assert.Equal("[1] @FUNC", func.Text)
        Assert.Equal({"[2] IF A == 1", "[10] WAIT  【WAIT の後ろに空白文字を入れたり、引数を与えたりしないでください。】"},
                     func.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
        Dim ifNode As TreeNode = func.Nodes(0)
        Assert.Equal({"[3] REPEAT 3", "[6] ELSE ", "[7] SIF A == 2", "[9] ENDIF "}, ifNode.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
        Assert.Equal("[5] REND ", ifNode.Nodes(0).Nodes.Cast(Of TreeNode)().Single().Text)
        ' The faulty WAIT node carries its message in 【】 and is painted red on yellow.
        Assert.Equal(Color.Yellow, func.Nodes(1).BackColor)
        Assert.Equal(Color.Red, func.Nodes(1).ForeColor)

        ' Expanding opens nested nodes such as the IF. Collapsing closes them down to the function
        ' node.
        Click(tree, "ExpandTreeView")
        Assert.True(ifNode.IsExpanded)
        Click(tree, "CollapseTreeView")
        Assert.False(func.IsExpanded)
    End Sub

    <Fact>
    Public Sub Job09_TreeViewGoesOnAfterAnUnmatchedEnd()
        ' The file opens with an unmatched ENDIF and has no function declaration. That ENDIF
        ' becomes a top-level node, and the following IF still takes the later ENDIF as its child.
        WriteErb(m_folder, "TREE.ERB", "ENDIF", "IF A == 1", "ENDIF")
        AnalyzeFolder()
        Click(m_window, "ShowTreeView")
        Dim tree As TreeView = Forms.TreeView

        tree.DisplayAnalyzedFilename.SelectedIndex = 0

        Assert.Equal({"[1] ENDIF ", "[2] IF A == 1"}, tree.EraTreeView.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
        Assert.Equal("[3] ENDIF ", tree.EraTreeView.Nodes(1).Nodes.Cast(Of TreeNode)().Single().Text)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub Job10_MessageDialogDisablesMainWindowUntilClosed(ByVal byOk As Boolean)
        ' Creating the dialog shows it at once and disables the main window. Closing it by OK or
        ' by Close re-enables the window and removes the dialog from the open forms.
        Dim dialog As New MessageDialog("テスト")
        Assert.Equal("テスト", dialog.MessageLabel.Text)
        Assert.True(dialog.Visible)
        Assert.False(m_window.Enabled)

        If byOk Then Click(dialog, "OK_Button_Click") Else dialog.Close()

        Assert.True(m_window.Enabled)
        Assert.Empty(DialogTexts())
    End Sub

    <Fact>
    Public Sub Job11_ExitClosesMainWindow()
        m_window.Show()
        ' Any MessageDialog still open here is closed with OK first, because an open dialog keeps
        ' the main window disabled.
        For Each dialog In Application.OpenForms.OfType(Of MessageDialog)().ToList()
            Click(dialog, "OK_Button_Click")
        Next

        ' ExitNow closes the window, leaving it disposed.
        Click(m_window, "ExitNow")
        Assert.True(m_window.IsDisposed)
    End Sub
End Class
