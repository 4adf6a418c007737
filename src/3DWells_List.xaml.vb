' Shows the well definitions in a list and lets the user edit one by double-clicking it, which
' opens a _3DWells_Item dialog. The handler copies the selected item's fields into the dialog,
' shows it modally, and writes the values back into the same object only when IsApply is set. The
' mode strings "Basic Color", "Custom Color" and "Geology" map to combo indexes 0, 1 and 2 in both
' directions. The two visibility handlers set IsVisibile on every bound item at once, then rebind
' the list so it shows the change.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Animation

Public Class _3DWells_List

    ''' <summary>
    ''' The selected item is edited in place, so changes apply directly to the object the list
    ''' holds.
    ''' </summary>
    Public Sub Image_MouseUp() Handles myList.MouseDoubleClick
        Try
            Dim selectedContorl As my3DClass.WellDefinitionItem
            If Not IsNothing(myList.SelectedItem) Then
                selectedContorl = DirectCast(myList.SelectedItem, my3DClass.WellDefinitionItem)

                If Not IsNothing(selectedContorl) Then
                    Dim sth As New _3DWells_Item
                    sth.lbl_WEllName.Content = selectedContorl.WellName
                    sth.cp_CustomColor.SelectedColor = selectedContorl.CustomColor
                    ' The width control holds a whole number, so the stored width is converted to
                    ' Int32 before it is shown.
                    sth.up_WellWidth.Value = Convert.ToInt32(selectedContorl.WellWidth)
                    If selectedContorl.IsLabel = False Then sth.cb_IsLabeled.SelectedIndex = 0 Else sth.cb_IsLabeled.SelectedIndex = 1

                    ' Setting SelectedIndex raises the dialog's SelectionChanged handler, which
                    ' shows the colour picker or the scheme list for that mode before the dialog
                    ' opens.
                    If selectedContorl.VisualMode = "Basic Color" Then
                        sth.cb_VisualMode.SelectedIndex = 0
                    ElseIf selectedContorl.VisualMode = "Custom Color" Then
                        sth.cb_VisualMode.SelectedIndex = 1
                    ElseIf selectedContorl.VisualMode = "Geology" Then
                        sth.cb_VisualMode.SelectedIndex = 2
                    End If

                    ' Only schemes whose WellID matches this well are offered.
                    Dim Lst As New List(Of MyDataClass.GeologicalScheme_Group)
                    For i = 0 To My.Application.GeologicalSchemes_List.Count - 1
                        If My.Application.GeologicalSchemes_List.Item(i).WellID = selectedContorl.WellID Then Lst.Add(My.Application.GeologicalSchemes_List.Item(i))
                    Next

                    sth.cb_GeologyScheme.ItemsSource = Lst
                    ' With three schemes and a GeologyID equal to the second one's ID, index 1 is
                    ' selected; if no ID matches, nothing is selected. An empty GeologyID selects
                    ' the first scheme when one exists.
                    If selectedContorl.GeologyID <> "" Then
                        For i = 0 To Lst.Count - 1
                            If Lst.Item(i).ID = selectedContorl.GeologyID Then
                                sth.cb_GeologyScheme.SelectedIndex = i
                                Exit For
                            End If
                        Next
                    Else
                        If Lst.Count > 0 Then sth.cb_GeologyScheme.SelectedIndex = 0
                    End If

                    ' Blocks until the dialog closes, so the IsApply check below sees the final
                    ' state.
                    sth.ShowDialog()

                    If sth.IsApply = True Then
                        selectedContorl.CustomColor = sth.cp_CustomColor.SelectedColor
                        selectedContorl.WellWidth = sth.up_WellWidth.Value
                        If sth.cb_IsLabeled.SelectedIndex = 0 Then selectedContorl.IsLabel = False Else selectedContorl.IsLabel = True
                        If sth.cb_VisualMode.SelectedIndex = 0 Then
                            selectedContorl.VisualMode = "Basic Color"
                        ElseIf sth.cb_VisualMode.SelectedIndex = 1 Then
                            selectedContorl.VisualMode = "Custom Color"
                        ElseIf sth.cb_VisualMode.SelectedIndex = 2 Then
                            selectedContorl.VisualMode = "Geology"
                        End If
                        ' GeologyID is written whenever a scheme is selected, whatever the mode,
                        ' so applying an item with an empty GeologyID in Basic Color mode stores
                        ' the first scheme's ID.
                        If sth.cb_GeologyScheme.SelectedIndex >= 0 Then
                            Dim geoSchm As MyDataClass.GeologicalScheme_Group = CType(sth.cb_GeologyScheme.SelectedItem, MyDataClass.GeologicalScheme_Group)
                            selectedContorl.GeologyID = geoSchm.ID
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub chck_Visibility_Unchecked(sender As Object, e As RoutedEventArgs)
        Try
            Dim listitem As New List(Of my3DClass.WellDefinitionItem)
            ' The cast needs ItemsSource to be a List of WellDefinitionItem; any other source
            ' throws and is reported by the Catch.
            listitem = DirectCast(myList.ItemsSource, List(Of my3DClass.WellDefinitionItem))

            For j = 0 To listitem.Count - 1
                listitem.Item(j).IsVisibile = False
            Next

            ' Assigning the same list again would not change the property, so clearing it first
            ' makes the list regenerate its rows with the new IsVisibile values.
            myList.ItemsSource = Nothing
            myList.ItemsSource = listitem
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub chck_Visibility_Checked(sender As Object, e As RoutedEventArgs)
        Try
            Dim listitem As New List(Of my3DClass.WellDefinitionItem)
            listitem = DirectCast(myList.ItemsSource, List(Of my3DClass.WellDefinitionItem))

            For j = 0 To listitem.Count - 1
                ' Mirrors the Unchecked handler, marking every item visible before rebinding.
                listitem.Item(j).IsVisibile = True
            Next

            myList.ItemsSource = Nothing
            myList.ItemsSource = listitem
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Escape closes the list window just as Button1 does.
    ''' </summary>
    Private Sub _3DWells_List_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub
End Class
