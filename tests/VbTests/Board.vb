' Points the board stand-in at a board file of a fresh folder for each test.
Public MustInherit Class BoardTest
	Protected board As String

	<SetUp> Public Sub PointAtBoardFile()
		board = Path.Combine(Path.GetTempPath(), "fcras-vb-" & Guid.NewGuid().ToString("N"), "fcras-board.txt")
		Directory.CreateDirectory(Path.GetDirectoryName(board))
		Environment.SetEnvironmentVariable("FCRAS_BOARD", board)
	End Sub

	<TearDown> Public Sub RemoveBoardFile()
		Directory.Delete(Path.GetDirectoryName(board), True)
	End Sub

	Protected Sub WriteBoard(ParamArray lines() As String)
		File.WriteAllLines(board, lines)
	End Sub

	Protected Function BoardLines() As String()
		Return File.ReadAllLines(board)
	End Function
End Class
