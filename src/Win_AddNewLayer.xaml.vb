' Runs a dialog for choosing a geological scheme entry to add as a layer. On load it fills the
' combo box from the application-wide scheme list, keeping one item per GeoID. Choosing an entry
' shows its ID, name and description and loads its colours and hatch settings into a preview.
' Clicking the preview opens a hatch editor on a copy of those settings. The caller reads isApply
' after the window closes.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class Win_AddNewLayer
    ''' <summary>
    ''' Only Button2 sets this to True; Button1, Escape and closing the window any other way leave
    ''' it False.
    ''' </summary>
    Public isApply As Boolean = False

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        isApply = True
        Me.Close()
    End Sub

    Private Sub Win_AddNewLayer_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub Win_AddNewLayer_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            Dim myCollections As New List(Of myDataClass.GeologicalScheme_Item)
            Dim isValue As Boolean = False
            ' The first item seen for each GeoID wins, so GeoIDs A, B, A give the list A, B,
            ' holding the first A.
            For i As Integer = 0 To My.Application.GeologicalSchemes_Items.Count - 1
                isValue = False
                ' Each new item is checked against every item kept so far.
                For k As Integer = 0 To myCollections.Count - 1
                    If myCollections(k).GeoID = My.Application.GeologicalSchemes_Items(i).GeoID Then
                        isValue = True
                        Exit For
                    End If
                Next
                If isValue = False Then
                    myCollections.Add(My.Application.GeologicalSchemes_Items(i))
                End If
            Next
            cb_GeoID.ItemsSource = myCollections
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub cb_GeoID_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Try
            Dim myItem As myDataClass.GeologicalScheme_Item = DirectCast(cb_GeoID.SelectedItem, myDataClass.GeologicalScheme_Item)
            txt_GeoID.Text = myItem.GeoID
            txt_GeoDescription.Text = myItem.Description
            txt_GeoName.Text = myItem.Name

            ' A new item is built for the preview, so hatch edits made through myHatch_MouseUp
            ' change this object and not the entry in the shared scheme list.
            myHatch.Geology = New myDataClass.GeologicalScheme_Item("DD", "DD", decimal.Zero, decimal.Zero, Nothing, Nothing, Nothing, Nothing)
            myHatch.Geology.ForegroundColor = myItem.ForegroundColor
            myHatch.Geology.BackgroundColor = myItem.BackgroundColor
            myHatch.Geology.HatchFile = myItem.HatchFile
            myHatch.Geology.HatchRotation = myItem.HatchRotation
            myHatch.Geology.HatchStyle = myItem.HatchStyle
            ' Redrawing comes after all five hatch properties are set, so the preview shows them
            ' together.
            myHatch.RedrawHatch()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub myHatch_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles myHatch.MouseUp
        Try
            Dim myWin As New win_GeologicalScheme_EditHatch
            Dim myItem As myDataClass.GeologicalScheme_Item = myHatch.Geology
            ' If Geology is Nothing, clicking the preview does nothing.
            If IsNothing(myItem) = False Then
                ' The editor gets its own copy, so closing it without applying leaves the preview
                ' unchanged.
                myWin.myHatch.Geology = New myDataClass.GeologicalScheme_Item(myItem.WellID, myItem.GroupID, myItem._From, myItem._To, myItem.GeoID, myItem.Name, myItem.Description, myItem.Comment)
                myWin.myHatch.Geology.BackgroundColor = myItem.BackgroundColor
                myWin.myHatch.Geology.ForegroundColor = myItem.ForegroundColor
                myWin.myHatch.Geology.HatchFile = myItem.HatchFile
                myWin.myHatch.Geology.HatchRotation = myItem.HatchRotation
                myWin.myHatch.Geology.HatchStyle = myItem.HatchStyle
                myWin.ShowDialog()

                ' Only the five hatch properties are copied back; ID, name and description stay as
                ' they were.
                If myWin.IsApply Then
                    myItem.BackgroundColor = myWin.myHatch.Geology.BackgroundColor
                    myItem.ForegroundColor = myWin.myHatch.Geology.ForegroundColor
                    myItem.HatchFile = myWin.myHatch.Geology.HatchFile
                    myItem.HatchRotation = myWin.myHatch.Geology.HatchRotation
                    myItem.HatchStyle = myWin.myHatch.Geology.HatchStyle
                    myHatch.RedrawHatch()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
