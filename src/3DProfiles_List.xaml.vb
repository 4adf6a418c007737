' Lists the section definitions shown in the 3D view and lets the user edit one section's geology,
' heat map and opacity settings through _3DProfiles_Item, or switch every section's visibility
' flag at once. Edits are made directly on the SectionDefinitionItem objects held in
' myList.ItemsSource. Visibility changes then rebind the list so the control redraws it. Any
' exception is shown in an error message box.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input


Public Class _3DProfiles_List

    Private Sub _3DProfiles_List_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = System.Windows.Input.Key.Escape Then
            Me.Close()
        End If
    End Sub

    Public Sub Image_MouseUp() Handles myList.MouseDoubleClick
        Try
            If IsNothing(myList.SelectedItem) Then
                Exit Sub
            End If

            Dim aw As SectionDefinitionItem
            aw = myList.SelectedItem
            If IsNothing(aw) Then
                Exit Sub
            End If


            ' Booleans map to combo indexes as False to 0 and True to 1; for example, a section
            ' with IsGeology True opens with cb_Geology at index 1.
            Dim ag As New _3DProfiles_Item
            ag.lbl_SectionName.Content = aw.SectionName
            If aw.IsGeology = False Then
                ag.cb_Geology.SelectedIndex = 0
            Else
                ag.cb_Geology.SelectedIndex = 1
            End If
            If aw.IsHeatMap = False Then
                ag.cb_Heatmap.SelectedIndex = 0
            Else
                ag.cb_Heatmap.SelectedIndex = 1
            End If
            ag.sl_GeologyOpacity.Value = aw.GeologyOpacity
            ag.sl_SectionOpacity.Value = aw.Opacity
            ag.ShowDialog()
            ' Values are copied back only when the dialog was closed through its apply button; on
            ' read-back, any index other than 0 counts as True.
            If ag.isApply = True Then
                If ag.cb_Geology.SelectedIndex = 0 Then
                    aw.IsGeology = False
                Else
                    aw.IsGeology = True
                End If

                If ag.cb_Heatmap.SelectedIndex = 0 Then
                    aw.IsHeatMap = False
                Else
                    aw.IsHeatMap = True
                End If

                ' Slider values are assigned unchanged, so the opacities take whatever range the
                ' sliders allow.
                aw.GeologyOpacity = ag.sl_GeologyOpacity.Value
                aw.Opacity = ag.sl_SectionOpacity.Value
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears IsVisible on every section, then sets ItemsSource to Nothing and back so the control
    ''' rebuilds its rows from the changed items.
    ''' </summary>
    Private Sub chck_Visibility_Unchecked(sender As Object, e As RoutedEventArgs)
        Try
            Dim lst As New List(Of SectionDefinitionItem)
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
    ''' Sets IsVisible on every section and rebinds the list in the same way as the unchecked
    ''' handler.
    ''' </summary>
    Private Sub chck_Visibility_Checked(sender As Object, e As RoutedEventArgs)
        Try
            Dim lst As New List(Of SectionDefinitionItem)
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
