' Gathers ERB script paths from the command line, drag and drop, a folder dialog or the current
' directory, reads each file as Shift_JIS and parses it with ERBAnalyzer.ERBFile, then lists the
' files whose parse reported errors. The ways of choosing files end in AnalyzeManyFiles, which
' runs CheckFiles and then shows the first erroneous file's report from MakeErrorMessage. Two
' fields persist across runs: m_AnalyzedData holds the latest parse per path and m_errorFileList
' the paths that still have errors. SwitchEnable sets the error controls from those two fields
' after each change.
Option Strict On

Public Class MainWindow
	''' <summary>
	''' Paths whose latest parse had errors, in the order they were first found; the Contains checks
	''' in CheckFiles keep each path at most once.
	''' </summary>
	Private m_errorFileList As New List(Of String)
	''' <summary>
	''' Latest parse per path, keyed by the path string exactly as passed in, so the same file under
	''' two spellings gives two entries.
	''' </summary>
	Protected Friend m_AnalyzedData As New Dictionary(Of String, ERBAnalyzer.ERBFile)

	Private Sub MainWindow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		ERBCheckerVer.Text = "ver. " + My.Application.Info.Version.ToString()
		Me.Text = My.Application.Info.Title
		Me.Show()

		Dim cmdList = Environment.GetCommandLineArgs()

		' Element 0 of GetCommandLineArgs is the program itself, so a length of 1 means nothing
		' was passed.
		If cmdList.Length = 1 Then
			'特に引数指定無し
			Return
		End If

		Dim dataList As New List(Of String)
		For Each item In cmdList
			If IO.Directory.Exists(item) Then
				dataList.AddRange(GetErbListInFolder(item))
			ElseIf IO.File.Exists(item) AndAlso item.ToUpper().EndsWith(".ERB") Then
				dataList.Add(item)
			End If
		Next

		AnalyzeManyFiles(dataList)
	End Sub

	Private Sub CheckFiles(ByVal targetFiles As List(Of String))
		ErrorFileGroup.Enabled = False
		MainMenu.Enabled = False
		MenuToolStrip.Enabled = False
		ResultBox.Clear()
		ErrorFileComboBox.Items.Clear()
		ProgressBar.Minimum = 0
		' The loop below steps once per distinct path, never more than targetFiles.Count, so Value
		' stays within Maximum.
		ProgressBar.Maximum = targetFiles.Count

		Dim dataList As New Dictionary(Of String, String)
		For Each erbFile As String In targetFiles
			' Every file is read as Shift_JIS before any analysis, outside the Try below. A path
			' listed twice is read into the same entry.
			Using sr As New IO.StreamReader(erbFile, System.Text.Encoding.GetEncoding("shift_jis"))
				dataList(erbFile) = sr.ReadToEnd()
			End Using
		Next

		For Each item In dataList
			Application.DoEvents()
			FileNameLabel.Text = item.Key
			ProgressBar.Value += 1

			Try
				' CRLF is replaced before lone CR so one Windows break does not become two lines;
				' for example "a" CRLF "b" CR "c" becomes three lines a, b, c.
				Dim erb As New ERBAnalyzer.ERBFile(item.Value.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(CChar(vbLf)), True, True, True)
				If m_AnalyzedData.ContainsKey(item.Key) Then
					m_AnalyzedData(item.Key) = erb
				Else
					m_AnalyzedData.Add(item.Key, erb)
				End If
				' A file that still has errors keeps its earlier place in the list.
				If erb.ErrorList.Count > 0 Then
					If m_errorFileList.Contains(item.Key) Then
						'すでに一覧に登録されている
						Continue For
					End If
					m_errorFileList.Add(item.Key)
				Else
					If m_errorFileList.Contains(item.Key) Then
						'エラーは無かったがERBファイルの内容が異なっている＝以前エラーだった可能性アリなので削除
						m_errorFileList.Remove(item.Key)
					End If
				End If
			Catch ex As Exception
				' Any exception while parsing shows the full exception text and closes the window.
				MsgBox(ex.ToString, MsgBoxStyle.OkOnly, "ERBChecker　エラー発生")
				Close()
			End Try
		Next

		SwitchEnable()
		ProgressBar.Value = 0
		FileNameLabel.Text = "チェック終了"
		MainMenu.Enabled = True
		MenuToolStrip.Enabled = True
		ShowTreeViewButton.Enabled = True

		' With no error files, a MessageDialog is created with the no-errors text and the combo
		' box is left empty.
		If m_errorFileList.Count = 0 Then
			Dim md As New MessageDialog("エラーはありませんでした。")
		Else
			' The combo box was cleared at the start, so it is refilled in m_errorFileList order,
			' including files from earlier runs.
			ErrorFileComboBox.Items.AddRange(m_errorFileList.ToArray())
			Me.Activate()
		End If
	End Sub

	Private Function MakeErrorMessage(ByVal filename As String) As String
		Dim sb As New System.Text.StringBuilder(1024)
		' The report is the path and last write time, a blank line, then for each error entry its
		' key with "行目" and each message indented four spaces; a key of 12 with two messages gives
		' "12行目" and two indented lines.
		sb.Append("ファイルパス: ").Append(filename). _
		   Append(Environment.NewLine). _
		   Append("最終更新: ").Append(IO.File.GetLastWriteTime(filename)). _
		   Append(Environment.NewLine).Append(Environment.NewLine)
		' The dictionary indexer throws if the path was never analyzed; callers pass names taken
		' from m_errorFileList, whose entries are also keys here.
		Dim erb As ERBAnalyzer.ERBFile = m_AnalyzedData(filename)
		For Each errorLine In erb.ErrorList
			sb.Append(Environment.NewLine). _
				Append(errorLine.Key).Append("行目").Append(Environment.NewLine)
			For Each item As String In errorLine.Value
				sb.Append("    ").Append(item).Append(Environment.NewLine)
			Next
		Next

		Return sb.ToString()
	End Function

	Private Sub MainWindow_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
		If Not e.Data.GetDataPresent(DataFormats.FileDrop) Then Exit Sub

		'コピーやリンクの場合、カーソルを変更する
		Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
		' The drop is accepted only if every item exists as a file or folder; one missing item
		' leaves Effect unchanged, so the drop is refused.
		For i As Integer = 0 To files.Length - 1
			If Not IO.File.Exists(files(i)) AndAlso Not IO.Directory.Exists(files(i)) Then
				Exit Sub
			End If
		Next
		e.Effect = DragDropEffects.Copy
	End Sub

	Private Sub MainWindow_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
		'ドロップされたすべてのファイル名を取得
		Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())

		Dim lst As New List(Of String)
		For Each item In files
			If IO.Directory.Exists(item) Then
				lst.AddRange(GetErbListInFolder(item))
			ElseIf IO.File.Exists(item) AndAlso item.ToUpper().EndsWith(".ERB") Then
				lst.Add(item)
			End If
		Next

		AnalyzeManyFiles(lst)
	End Sub

	Private Function GetErbListInFolder(ByVal FolderName As String) As List(Of String)
		Dim prefixString As String = IO.Directory.GetCurrentDirectory()
		Dim lst As New List(Of String)
		If IO.Directory.Exists(FolderName) Then
			For Each item In IO.Directory.GetFiles(FolderName, "*", IO.SearchOption.AllDirectories)
				If item.ToUpper.EndsWith(".ERB") Then
					' GetFiles keeps the form of FolderName, so a relative folder gives paths like
					' ".\sub\x.ERB" or "..\x.ERB". These become full paths under the current
					' dir so the keys are absolute.
					If item(0) = "."c Then
						' Combine with the current dir, then GetFullPath resolves the dot
						' segments.
						lst.Add(IO.Path.GetFullPath(IO.Path.Combine(prefixString, item)))
					Else
						lst.Add(item)
					End If
				End If
			Next
		End If

		Return lst
	End Function

	Private Sub AnalyzeManyFiles(ByVal files As List(Of String))
		' An empty list skips CheckFiles, so the previous results stay on screen.
		If files.Count > 0 Then
			CheckFiles(files)
			' The first erroneous file in the caller's order is shown, not the first in
			' m_errorFileList.
			For Each item In files
				If m_errorFileList.Contains(item) Then
					'最初にエラーが存在したファイルの内容を表示
					ErrorFileComboBox.Text = item
					ResultBox.Text = MakeErrorMessage(ErrorFileComboBox.Text)
					Exit For
				End If
			Next
		Else
			Dim md As New MessageDialog("ERBファイルは見つかりませんでした。")
		End If
	End Sub

	Private Sub ExitNow(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitMenu.Click
		Me.Close()
	End Sub

	Private Sub ChangeDisplayFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ErrorFileComboBox.SelectedIndexChanged
		ResultBox.Text = MakeErrorMessage(ErrorFileComboBox.Text)
		ReDoButton.Enabled = True
	End Sub

	Private Sub AnalyzeSelectedDir(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectFolderMenu.Click, SelectFolderButton.Click
		Dim fb As New System.Windows.Forms.FolderBrowserDialog
		With fb
			.Description = "解析したいフォルダを指定してください。"
			.RootFolder = Environment.SpecialFolder.Desktop
			.ShowNewFolderButton = False

			If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
				Dim lst As New List(Of String)
				Dim item As String
				' AllDirectories makes this list files in every subfolder of the chosen folder.
				For Each item In IO.Directory.GetFiles(.SelectedPath, "*", IO.SearchOption.AllDirectories)
					If IO.Directory.Exists(item) Then
						'ディレクトリ
						lst.AddRange(GetErbListInFolder(item))
					ElseIf IO.File.Exists(item) AndAlso item.ToUpper.EndsWith(".ERB") Then
						lst.Add(item)
					End If
				Next
				AnalyzeManyFiles(lst)
			End If
		End With
	End Sub

	Private Sub AnalyzeCurrentDir(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurrentDirMenu.Click, CurrentDirButton.Click
		Dim lst As New List(Of String)
		Dim item As String
		' Paths found here start with ".", so they are keyed relative to the current directory.
		For Each item In IO.Directory.GetFiles(".", "*", IO.SearchOption.AllDirectories)
			If IO.Directory.Exists(item) Then
				'ディレクトリ
				lst.AddRange(GetErbListInFolder(item))
			ElseIf IO.File.Exists(item) AndAlso item.ToUpper.EndsWith(".ERB") Then
				lst.Add(item)
			End If
		Next
		AnalyzeManyFiles(lst)
	End Sub

	Private Sub ReAnalyze(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReDoButton.Click
		Dim files As New List(Of String)
		Dim filename As String = ErrorFileComboBox.Text
		Dim selectedIndex As Integer = ErrorFileComboBox.SelectedIndex

		files.Add(ErrorFileComboBox.Text)
		' Only this file is re-checked; CheckFiles clears and refills the combo box, which is why
		' the saved index is restored below.
		CheckFiles(files)

		If m_errorFileList.Contains(filename) Then
			'まだエラーが残ってる
			ErrorFileComboBox.SelectedIndex = selectedIndex
			ResultBox.Text = MakeErrorMessage(filename)
		Else
			'エラーは無い
			Dim md As New MessageDialog(filename & "のエラーは全て修正されました。")
			' The file was dropped from m_errorFileList, so it is removed from the refilled combo
			' box as well.
			ErrorFileComboBox.Items.Remove(filename)
			ReDoButton.Enabled = False
		End If
	End Sub

	Private Sub ShowTreeView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowTreeViewButton.Click
		TreeView.Show()
	End Sub

	Private Sub ClearErrors(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearErrorMenu.Click, ClearErrorButton.Click
		' Both fields are emptied together, so SwitchEnable then clears the list and disables the
		' error controls and the tree view button.
		m_AnalyzedData.Clear()
		m_errorFileList.Clear()
		SwitchEnable()
	End Sub

	Private Sub SwitchEnable()
		Dim hasErrorFiles As Boolean = m_errorFileList.Count > 0

		With Me
			If Not hasErrorFiles Then
				.ErrorFileComboBox.Items.Clear()
				.ResultBox.Clear()
			End If
			' The tree view button is only switched off here; CheckFiles is what switches it back
			' on.
			If m_AnalyzedData.Count = 0 Then
				ShowTreeViewButton.Enabled = False
			End If
			.ErrorFileGroup.Enabled = hasErrorFiles
			.ClearErrorMenu.Enabled = hasErrorFiles
			.ClearErrorButton.Enabled = hasErrorFiles
			.ReDoButton.Enabled = hasErrorFiles
		End With
	End Sub
End Class
