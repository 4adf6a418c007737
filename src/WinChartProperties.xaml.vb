' Lets the user edit a palette of series colors listed in the cb_ColorList combo box. On load, if
' the caller has not already filled PaletteColors, the palette gets 21 colors from a new
' myDataClass.SeriesColors; otherwise the caller's list is shown as it is. Border1_MouseUp opens a
' WinColor dialog for the selected entry and writes the chosen color back into that entry. After
' the window closes, the caller reads IsApply to see whether Button2 closed it.
Imports System.Windows

''' <summary>
''' Interaction logic for WinChartProperties.xaml
''' </summary>
Public Class WinChartProperties

    ''' <summary>
    ''' Only Button2 sets this to True; Button1 and the Escape key close the window with it left
    ''' False.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Color edits change these entries in place, so a caller holding this list sees them even when
    ''' IsApply stays False.
    ''' </summary>
    Public PaletteColors As New List(Of myColors)

    ''' <summary>
    ''' Holds one Color so an entry's color can be replaced without replacing the list item; it
    ''' raises no change notification.
    ''' </summary>
    Public Class myColors
        Dim m_CLR As Windows.Media.Color
        Public Property Clr() As Windows.Media.Color
            Get
                Return Me.m_CLR
            End Get
            Set(ByVal value As Windows.Media.Color)
                m_CLR = value
            End Set
        End Property
        Public Sub New(ByVal Color As System.Windows.Media.Color)
            Me.m_CLR = Color
        End Sub
    End Class

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.IsApply = True
        Me.Close()
    End Sub


    Private Sub Border1_MouseUp()
        Try

            If Not IsNothing(cb_ColorList.SelectedItem) Then

                Dim Mcolor As myColors = CType(cb_ColorList.SelectedItem, myColors)

                Dim win As New WinColor
                win.myColorCanvas.SelectedColor = Mcolor.Clr

                win.ShowDialog()

                ' The entry keeps its old color when the WinColor dialog is dismissed without
                ' applying.
                If win.IsApply Then
                    Mcolor.Clr = win.myColorCanvas.SelectedColor
                    ' Setting ItemsSource to Nothing and back to the same list forces the combo
                    ' box to rebuild its items, so the changed color shows.
                    Me.cb_ColorList.ItemsSource = Nothing
                    Me.cb_ColorList.ItemsSource = Me.PaletteColors
                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub WinChartProperties_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown

        If e.Key = Input.Key.Escape Then Me.Close()

    End Sub

    Private Sub WinChartProperties_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        'set colors
        Try
            ' The palette is filled only when empty, so a palette set by the caller is kept and a
            ' repeated Loaded event adds no duplicates.
            If Me.PaletteColors.Count = 0 Then

                Dim SerColors As New myDataClass.SeriesColors

                ' 0 To 20 is inclusive, which gives 21 entries.
                For index As Integer = 0 To 20

                    Me.PaletteColors.Add(New myColors(SerColors(index)))

                Next

            End If

            Me.cb_ColorList.ItemsSource = Nothing
            Me.cb_ColorList.ItemsSource = Me.PaletteColors

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

End Class
