' A WPF window for editing one time series record of a well. On load it finds the record in the
' application-wide TimeSeriesData_Item list by ItemID, then shows its depth and table and plots
' them. The table can be replaced with tab-delimited text from a file or from the clipboard; the
' first line gives the column names, and every column is typed as text. Plot rebuilds the grid and
' the chart from myData after each load or import. The apply button writes the table and depth
' back to the shared list, so WellID and ItemID must be set before the window loads.
Imports System.IO
Imports System.Windows
Imports System.Windows.Media
Imports Microsoft.Win32
Imports OxyPlot
Imports OxyPlot.Wpf

Public Class win_OtherData_TimeSeries_EditData
	''' <summary>
	''' WellID is read only when a new record is created on apply.
	''' </summary>
	Public WellID As String
	Public ItemID As String
	''' <summary>
	''' Item stays Nothing when no shared record has ItemID; apply then creates one.
	''' </summary>
	Public Item As myDataClass.TimeSeriesData
	''' <summary>
	''' Column 0 holds the dates and each further column is one series, so a table with columns
	''' Date, A, B plots two lines named A and B.
	''' </summary>
	Public myData As DataTable

	Private Sub win_OtherData_TimeSeries_EditData_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
		If e.Key = Input.Key.Escape Then
			Me.Close()
		End If
	End Sub
	Private Sub win_OtherData_TimeSeries_EditData_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
		Try
			' A linear search in which the first matching ItemID wins.
			For A As Integer = 0 To My.Application.TimeSeriesData_Item.Count - 1
				If My.Application.TimeSeriesData_Item(A).ItemID = Me.ItemID Then
					Item = My.Application.TimeSeriesData_Item(A)
					Exit For
				End If
			Next
			' Without a match myData stays Nothing and Plot is not called, so the grid and chart
			' remain empty.
			If IsNothing(Item) = False Then
				Me.txt_Depth_In.Text = Item.DepthIn
				myData = Item.TimeSeries
				Plot()
			End If
		Catch ex As Exception
			MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
		End Try
	End Sub
	Public Sub Plot()
		Try
			' Clearing the source first makes the grid rebind even when the same table is assigned
			' again.
			Me.myGrid.ItemsSource = Nothing
			Me.myGrid.ItemsSource = Me.myData.AsDataView
			Me.myPlot.Series.Clear()
			Dim myColor As New myDataClass.SeriesColors
			Dim myNumberOfColumns As Integer = Me.myData.Columns.Count - 1
			' Starting at 1 leaves the date column out of the series.
			For ColumnCount As Integer = 1 To Me.myData.Columns.Count - 1
				Dim myDataPoints As New List(Of myDataClass.TimeSeriesPoints)
				For row As Integer = 0 To Me.myData.Rows.Count - 1
					' Rows without a date, and missing values, are skipped. Every other cell is
					' converted from text, and one that is not a date or number raises and stops
					' plotting the remaining series.
					If IsDBNull(Me.myData.Rows(row)(0)) = False AndAlso IsDBNull(Me.myData.Rows(row)(ColumnCount)) = False Then
						Dim i As Date = Me.myData.Rows(row)(0)
						Dim j As Decimal = Me.myData.Rows(row)(ColumnCount)
						myDataPoints.Add(New myDataClass.TimeSeriesPoints(i, j))
					End If
				Next
				Dim a As New Wpf.LineSeries
				' The colour index is the column minus one, so the first data column takes colour
				' 0.
				Dim myColorSeries As Color = myColor.Item(ColumnCount - 1)
				a.StrokeThickness = 1
				' Alpha is forced to 255, so every line is opaque whatever the palette's alpha.
				a.Color = Color.FromArgb(255, myColorSeries.R, myColorSeries.G, myColorSeries.B)
				a.Title = Me.myData.Columns.Item(ColumnCount).ColumnName.ToString
				a.ItemsSource = myDataPoints
				' The line reads these properties by name from each point object.
				a.DataFieldX = "X"
				a.DataFieldY = "Y"
				Me.myPlot.Series.Add(a)
			Next
			Me.myPlot.RefreshPlot(True)
		Catch ex As Exception
			MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
		End Try
	End Sub
	''' <summary>
	''' Imports a tab-delimited file, taking the header row as column names and every other row as
	''' data.
	''' </summary>
	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
		Dim myDataTable As New DataTable
		Dim myOpenFileDialog As New OpenFileDialog
		myOpenFileDialog.Filter = ""
		myOpenFileDialog.DefaultExt = ".txt"
		myOpenFileDialog.Filter = "Text documents (*.txt)|*.txt|CSV documents (*.csv)|*.csv|Other documents (*.*)|*.*"
		myOpenFileDialog.Multiselect = False
		Dim myDialogResult As Boolean = myOpenFileDialog.ShowDialog()
		Try
			If myDialogResult = True Then
				Dim currentRow As String() = Nothing
				Dim FileReader As String = myOpenFileDialog.FileName
				If File.Exists(myOpenFileDialog.FileName) Then
					Using sr As StreamReader = New StreamReader(myOpenFileDialog.FileName)
					' The parser opens the file by its own path and splits fields on tabs only.
					Using rdr As FileIO.TextFieldParser = New FileIO.TextFieldParser(FileReader)
					rdr.TextFieldType = FileIO.FieldType.Delimited
					rdr.Delimiters = New String() {ControlChars.Tab} ' Tab delimited

					myDataTable = New DataTable("Series")
					Dim RowCount As Integer = 0
					While Not rdr.EndOfData
						currentRow = rdr.ReadFields
						If RowCount = 0 Then
							For ColumnCount As Integer = 0 To currentRow.Length - 1
								'Create DataTables columns
								Dim col As New DataColumn(currentRow(ColumnCount).ToString)
								col.DataType = Type.GetType("System.String")
								myDataTable.Columns.Add(col)
							Next
						Else
							Dim row As DataRow = myDataTable.NewRow
							' A data line with more fields than the header raises and is reported;
							' a shorter line leaves its trailing cells DBNull, which Plot skips.
							row.ItemArray = currentRow
							myDataTable.Rows.Add(row)
						End If
						RowCount += 1
					End While
					If IsNothing(myDataTable) = False Then
						Me.myData = Nothing
						' Only the window's copy changes here; the shared record is updated when
						' the apply button is clicked.
						Me.myData = myDataTable
						Me.Plot()
					End If
					sr.Close()
					sr.Dispose()
					End Using
					End Using
				End If
			End If
		Catch ex As Exception
			MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
		End Try
	End Sub
	''' <summary>
	''' An existing record is updated in place and the window closes. Otherwise a new record is
	''' added and the window stays open; Item is now set, so a second click updates that record
	''' instead of adding another.
	''' </summary>
	Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button3.Click
		Try
			If IsNothing(Item) = False Then
				Item.TimeSeries = Me.myData
				Item.DepthIn = Me.txt_Depth_In.Text
				Me.Close()
			Else
				Item = New myDataClass.TimeSeriesData(Me.WellID, Me.ItemID, Me.myData, Me.txt_Depth_In.Text)
				My.Application.TimeSeriesData_Item.Add(Item)
			End If
			MessageBox.Show("Your changes was applied.", "Info", MessageBoxButton.OK, MessageBoxImage.Information)
		Catch ex As Exception
			MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
		End Try
	End Sub
	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
		Me.Close()
	End Sub
	''' <summary>
	''' Parses clipboard text exactly like the file import. An empty clipboard yields a table with
	''' no columns, so the grid empties and no series are drawn.
	''' </summary>
	Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button5.Click
		Dim myDataTable As New DataTable
		Try
			Dim myText As String = Clipboard.GetText
			Dim stringReader As New StringReader(myText)
			Dim rdr As New Microsoft.VisualBasic.FileIO.TextFieldParser(stringReader)
			rdr.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
			rdr.Delimiters = New String() {ControlChars.Tab} ' Tab delimited
			myDataTable = New DataTable("Series")
			Dim currentRow As String()
			Dim RowCount As Integer = 0
			While Not rdr.EndOfData
				currentRow = rdr.ReadFields()
				If RowCount = 0 Then
					For ColumnCount As Integer = 0 To currentRow.Length - 1
						'Create DataTables columns
						Dim col As New DataColumn(currentRow(ColumnCount).ToString)
						col.DataType = Type.GetType("System.String")
						myDataTable.Columns.Add(col)
					Next
				Else
					Dim row As DataRow = myDataTable.NewRow
					row.ItemArray = currentRow
					myDataTable.Rows.Add(row)
				End If
				RowCount += 1
			End While
			If IsNothing(myDataTable) = False Then
				Me.myData = Nothing
				Me.myData = myDataTable
				Me.Plot()
			End If
		Catch ex As Exception
			MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
		End Try
	End Sub

End Class
