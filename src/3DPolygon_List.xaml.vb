' Lists the polygons of the 3D view and lets the user recolor one by double-clicking it, delete
' the selected one after a confirmation, or switch every polygon's visibility flag at once. Each
' edit works directly on the GIS_3DPolygons objects held in myList.ItemsSource. Deletion and
' visibility changes then rebind that list so the control redraws it. Any exception raised along
' the way is caught and shown in an error message box rather than propagated.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Media


Public Class _3DPolygon_List

    Private Sub _3DPolygon_List_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = System.Windows.Input.Key.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Opens the _3DPolygon_Item dialog modally, seeded with the polygon's stored color string. The
    ''' chosen color is written back in its string form only when the dialog reports IsApply, so
    ''' closing it any other way leaves the polygon unchanged. A stored color string the converter
    ''' cannot parse raises an exception, which the Catch block reports.
    ''' </summary>
    Public Sub Image_MouseUp() Handles myList.MouseDoubleClick
        Try
            If IsNothing(myList.SelectedItem) Then
                Exit Sub
            End If

            Dim qu As myDataClass.GIS_3DPolygons
            qu = myList.SelectedItem
            If IsNothing(qu) Then
                Exit Sub
            End If


            Dim uk As New _3DPolygon_Item
            uk.cpk_Color.SelectedColor = ColorConverter.ConvertFromString(qu.Color)
            uk.ShowDialog()

            If uk.IsApply = True Then
                qu.Color = uk.cpk_Color.SelectedColor.ToString
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected polygon from the list bound to myList after a Yes/No confirmation; any
    ''' other answer leaves the list untouched.
    ''' </summary>
    Public Sub Image2_MouseUp()
        Try
            If IsNothing(myList.SelectedItem) Then
                Exit Sub
            End If

            Dim qu As myDataClass.GIS_3DPolygons
            qu = myList.SelectedItem
            If IsNothing(qu) Then
                Exit Sub
            End If

            Dim result As String = MessageBox.Show("Can you really delete selected polygons from 3D View?", "Question", MessageBoxButton.YesNo, MessageBoxImage.Question)
            If result = MessageBoxResult.Yes Then
                Dim aw As New List(Of myDataClass.GIS_3DPolygons)
                ' The bound list is taken by reference, so Remove edits the same list the control
                ' displays.
                aw = myList.ItemsSource
                aw.Remove(qu)
                ' Clearing ItemsSource before assigning the same list again makes the control
                ' rebuild its items; assigning the identical reference alone would not refresh the
                ' display.
                myList.ItemsSource = Nothing
                myList.ItemsSource = aw
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears IsVisible on every polygon in the bound list, then rebinds it so each row shows the
    ''' change; an empty list is simply rebound.
    ''' </summary>
    Private Sub chck_Visibility_Unchecked(sender As Object, e As RoutedEventArgs)
        Try
            Dim lst As New List(Of myDataClass.GIS_3DPolygons)
            lst = myList.ItemsSource
            For i = 0 To lst.Count - 1
                lst(i).IsVisible = False
            Next

            myList.ItemsSource = Nothing
            myList.ItemsSource = lst
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sets IsVisible on every polygon and rebinds the list, in the same way as the unchecked
    ''' handler.
    ''' </summary>
    Private Sub chck_Visibility_Checked(sender As Object, e As RoutedEventArgs)
        Try
            Dim lst As New List(Of myDataClass.GIS_3DPolygons)
            lst = myList.ItemsSource
            For i = 0 To lst.Count - 1
                lst(i).IsVisible = True
            Next

            myList.ItemsSource = Nothing
            myList.ItemsSource = lst
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
