' Lets the user open a layer chosen in myList in a Win_AddNewLayer dialog to edit it. This window
' also sets isApply when the user confirms. Clicking the image copies the selected segment's ID,
' name, description and hatch settings into the child dialog and shows it modally. The edited
' values are written back to the segment only if that dialog's own isApply is True. The caller
' checks isApply after this window closes.
Imports System.Windows
Imports System.Windows.Controls


''' <summary>
''' Interaction logic for Win_SelectLayer.xaml
''' </summary>
Partial Public Class Win_SelectLayer
    Inherits Window

    Public isApply As Boolean = False
    Sub New()
        InitializeComponent()
    End Sub

    Private Sub Image_MouseUp(sender As Object, e As Input.MouseButtonEventArgs)
        Try
            ' If nothing is selected, segment is Nothing and the first property read throws, which
            ' the Catch below reports.
            Dim segment As myDataClass.SchemeSegment = myList.SelectedItem
            Dim win As New Win_AddNewLayer
            'Transferam datele pe layer-ul selectat pe fereastra Win_AddNewLayer
            win.txt_GeoID.Text = segment.GeoID
            win.txt_GeoName.Text = segment.GeoName
            win.txt_GeoDescription.Text = segment.GeoDescription
            ' Gives the hatch control a fresh Geology object, whose hatch properties are then
            ' overwritten from the segment.
            win.myHatch.Geology = New myDataClass.GeologicalScheme_Item("DD", "DD", 0, 0, Nothing, Nothing, Nothing, Nothing)
            With win.myHatch.Geology
                .BackgroundColor = segment.HatchBackground
                .ForegroundColor = segment.HatchForeground
                .HatchFile = segment.HatchFile
                .HatchStyle = segment.HatchImage
                .HatchRotation = segment.HatchRotation
            End With
            ' This runs only after all five hatch properties are set, so the preview shows the
            ' segment's hatch.
            win.myHatch.RedrawHatch()
            'Afisam fereastra win_addnewlayer
            win.ShowDialog()
            'Daca se apasa ok pe fereastra add new layer, setam noile valori
            If win.isApply = True Then
                ' Values are copied back field by field only when the child dialog was confirmed.
                ' Cancelling it leaves the segment untouched.
                segment.GeoID = win.txt_GeoID.Text
                segment.GeoName = win.txt_GeoName.Text
                segment.GeoDescription = win.txt_GeoDescription.Text
                segment.HatchBackground = win.myHatch.Geology.BackgroundColor
                segment.HatchForeground = win.myHatch.Geology.ForegroundColor
                segment.HatchFile = win.myHatch.Geology.HatchFile
                segment.HatchImage = win.myHatch.Geology.HatchStyle
                segment.HatchRotation = win.myHatch.Geology.HatchRotation
            End If
        Catch ex As Exception
            ' Any failure, including an empty selection, is shown as a message and this window
            ' stays open.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub


    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' This is the caller's only signal. Button1, Escape and the title bar all leave it False.
        isApply = True
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Win_SelectLayer_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then Me.Close()
    End Sub

End Class
