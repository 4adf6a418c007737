' Ribbon handlers for a 3D viewer window that edit shared display settings and the well, section,
' layer-thickness and image collections, then rebuild the scene. Most handlers follow the same
' path: read a value from an input box or modal dialog, write it to a shared setting or to every
' item of a collection, then call RedrawModel so the viewport reflects the change. Exceptions in
' most handlers are caught and shown in an error message box instead of propagating.
' Coordinate-system, view-cube and camera handlers act directly on the my3D viewport and do not
' redraw.
Imports System.Windows
Imports System.Windows.Media

Imports HelixToolkit.Wpf
Imports System.Windows.Media.Media3D


Partial Public Class _3DView
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow

    Private Sub RibbonButton1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles RibbonButton1.Click
        ' Removes every visual, lights included, then re-adds only the default lights, so the
        ' viewport stays lit but shows no model until the next redraw.
        Me.my3D.Children.Clear()
        Me.my3D.Children.Add(New DefaultLights)

    End Sub


#Region "RibbonWindow 3D Tab"


#Region "Wells"
    Private Sub rb_WellsWidth_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim tmp_str As String
            Dim tmp_decimal As Decimal


            ' Seeding with the current width keeps it as the fallback value.
            tmp_decimal = WellWidth
            tmp_str = InputBox("Type the width value.", "Width", WellWidth)

            ' An empty reply, which is also what a cancelled input box gives, leaves everything
            ' untouched and skips the redraw.
            If tmp_str = "" Then
            Else

                ' If parsing fails, TryParse sets tmp_decimal to 0, so the positive check below
                ' rejects it and the width stays as it was; the model is still redrawn.
                Decimal.TryParse(tmp_str, tmp_decimal)

                ' Only strictly positive widths are accepted; the new width is copied onto every
                ' well definition so per-well widths match the shared one.
                If tmp_decimal > 0 Then
                    WellWidth = tmp_decimal

                    For i As Integer = 0 To Wells3DDefinition.Count - 1
                        Wells3DDefinition(i).WellWidth = WellWidth
                    Next

                End If

                RedrawModel()


            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub
    Private Sub rb_WellsLabel_Visible_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try

            ' The shared flag is set first and then pushed to each well, so later redraws and
            ' per-well data agree.
            WellsLabel_Visibility = True

            For i As Integer = 0 To Wells3DDefinition.Count - 1
                Wells3DDefinition(i).IsLabel = WellsLabel_Visibility
            Next

            RedrawModel()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try



    End Sub
    Private Sub rb_WellsLabel_Hidden_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try

            ' Same pattern as showing labels, with the flag cleared.
            WellsLabel_Visibility = False

            For i As Integer = 0 To Wells3DDefinition.Count - 1
                Wells3DDefinition(i).IsLabel = WellsLabel_Visibility
            Next

            RedrawModel()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub rb_WellsLabel_FontSize_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try

            Dim tmp_str As String
            Dim tmp_decimal As Decimal


            tmp_decimal = WellsLabel_FontSize
            tmp_str = InputBox("Type the font size value.", "Font Size", WellsLabel_FontSize)

            ' Empty input means no change; non-numeric input parses to 0 and is ignored by the
            ' positive check, and here the redraw only happens when a value was actually applied.
            If tmp_str = "" Then
            Else

                Decimal.TryParse(tmp_str, tmp_decimal)

                If tmp_decimal > 0 Then
                    WellsLabel_FontSize = tmp_decimal
                    RedrawModel()
                End If


            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub rb_WellsLabel_FontColor_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim w As New WinColor
            ' The dialog is modal, so the colour is read only after it closes, and only when its
            ' IsApply flag is set.
            w.ShowDialog()

            If w.IsApply Then
                WellsLabel_FontColor = w.myColorCanvas.SelectedColor
                RedrawModel()
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try



    End Sub
    Private Sub rb_WellsLabel_BackColor_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim w As New WinColor
            w.ShowDialog()

            If w.IsApply Then
                ' Stores the label background colour; applied to labels on the next redraw.
                WellsLabel_BackColor = w.myColorCanvas.SelectedColor
                RedrawModel()
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub
    Private Sub rb_BackGroundColor_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim w As New WinColor
            w.ShowDialog()

            If w.IsApply Then
                ' The background brush is set on the scrl element, so it takes effect without
                ' depending on the model rebuild.
                scrl.Background = New SolidColorBrush(w.myColorCanvas.SelectedColor)
                RedrawModel()
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub rb_WellsColor_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim w As New WinColor
            w.ShowDialog()

            If w.IsApply Then
                ' Single colour shared by all wells; how it is used depends on each well's
                ' VisualMode.
                WellsColor = w.myColorCanvas.SelectedColor
                RedrawModel()
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub
    Private Sub rb_3DWellsDefinition_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim w As New _3DWells_List
            ' The dialog's list is bound to the shared collection itself rather than a separate
            ' list, and the model is redrawn whenever the dialog closes, whether or not anything
            ' was edited.
            w.myList.ItemsSource = Wells3DDefinition
            w.ShowDialog()

            RedrawModel()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

#End Region

#Region "Layer Thickness"
    Private Sub rb_LayerThickness_True_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        ' These two handlers have no error handling, so an exception from RedrawModel propagates
        ' out of the click handler.
        UseLayerThickness = True
        RedrawModel()

    End Sub
    Private Sub rb_LayerThickness_False_Click(sender As Object, e As System.Windows.RoutedEventArgs)


        UseLayerThickness = False
        RedrawModel()
    End Sub
    Private Sub rb_LayerThickness_Definition_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim w As New win_LayerThickness
            ' Bound directly to the shared layer-thickness collection; redrawn unconditionally
            ' after the dialog closes.
            w.myList.ItemsSource = Wells3DLayerThickness
            w.ShowDialog()

            RedrawModel()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

#End Region

#Region "Profiles"
    Private Sub rb_3DProfilesDefinition_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim w As New _3DProfiles_List
            w.myList.ItemsSource = Sections3DDefinition
            w.ShowDialog()

            RedrawModel()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub rb_3DHatchScaling_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim tmp_Sc As Decimal = HatchScalingFactor
            ' A failed parse sets tmp_Sc to 0, which the check below treats as "no change".
            Decimal.TryParse(InputBox("Type the value of geology hatch scaling factor.", "Hatch Scaling Factor", HatchScalingFactor), tmp_Sc)

            ' Any nonzero value that differs from the current factor is accepted, negative values
            ' included; entering the same value avoids a redraw.
            If tmp_Sc <> HatchScalingFactor And tmp_Sc <> 0 Then
                HatchScalingFactor = tmp_Sc
                RedrawModel()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
#End Region

#Region "Vertical Scale"
    Private Sub rb_3DVerticalScaling_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim tmp_Sc As Decimal = VerticalScalingFactor
            Decimal.TryParse(InputBox("Type the value of vertical scaling factor.", "Vertical Scaling Factor", VerticalScalingFactor), tmp_Sc)

            If tmp_Sc <> VerticalScalingFactor And tmp_Sc <> 0 Then
                VerticalScalingFactor = tmp_Sc
                ' After the vertical factor changes, BoliRozsahy is cleared before the redraw.
                BoliRozsahy = False
                RedrawModel()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub
#End Region


#Region "Refresh"
    Private Sub rb_3DRefreshModel_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        RedrawModel()

    End Sub

    Private Sub rb_3DResetCamera_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        ' Fits the camera to everything currently in the viewport; the model itself is untouched.
        my3D.ZoomExtents()
    End Sub
#End Region


#Region "Well Configurations 3D"
    Private Sub rb_WellsAs_Predefined_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try

            For i As Integer = 0 To Wells3DDefinition.Count - 1

                ' The mode strings are written as-is to every well, so the three handlers here
                ' differ only in the text assigned.
                Wells3DDefinition(i).VisualMode = "Basic Color"

            Next

            RedrawModel()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub rb_WellsAs_Custom_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try

            For i As Integer = 0 To Wells3DDefinition.Count - 1

                Wells3DDefinition(i).VisualMode = "Custom Color"

            Next

            RedrawModel()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub rb_WellsAs_Geology_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try

            For i As Integer = 0 To Wells3DDefinition.Count - 1

                Wells3DDefinition(i).VisualMode = "Geology"

            Next

            RedrawModel()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
#End Region

#Region "Coordinate System"
    Private Sub rb_CoordinateSystem_Visbile_Click(sender As Object, e As System.Windows.RoutedEventArgs)

        ' A viewport property, so the change is immediate and no redraw is needed.
        my3D.ShowCoordinateSystem = True

    End Sub
    Private Sub rb_CoordineteSystem_Hidden_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        my3D.ShowCoordinateSystem = False
    End Sub

#End Region

#Region "Field of View"
    Private Sub rb_FieldOfView_Visbile_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        ' Toggles the viewport's view cube; like the coordinate system, this needs no redraw.
        my3D.ShowViewCube = True
    End Sub
    Private Sub rb_FieldOfView_Hidden_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        my3D.ShowViewCube = False
    End Sub

#End Region


#Region "Grid Definiton"
    Private Sub rb_3D_Grid_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim w As New _3DGrid_Definition

            ' The dialog is preloaded from the shared grid settings so cancelling leaves them
            ' untouched.
            w.txt_GridStep.Text = GridSecondLines_Step

            w.txt_Xmax.Text = G_Xmax
            w.txt_Xmin.Text = G_Xmin

            w.txt_Ymax.Text = G_Ymax
            w.txt_Ymin.Text = G_Ymin


            ' Z limits are stored already multiplied by VerticalScalingFactor, so they are divided
            ' back for display; e.g. G_Zmax 500 with factor 2 shows as 250.
            w.txt_Zmax.Text = Math.Round(G_Zmax / VerticalScalingFactor, 2)
            w.txt_Zmin.Text = Math.Round(G_Zmin / VerticalScalingFactor, 2)

            w.cb_Back.IsChecked = IsGridBack
            w.cb_Bottom.IsChecked = IsGridBottom
            w.cb_Front.IsChecked = IsGridFront
            w.cb_Left.IsChecked = IsGridLeft
            w.cb_Rigth.IsChecked = IsGridRigth
            w.cb_Top.IsChecked = IsGridTop

            ' The visibility combo uses index 0 for hidden and 1 for visible; the write-back below
            ' uses the same mapping.
            If IsGridVisible = True Then
                w.cb_IsVisible.SelectedIndex = 1
            Else
                w.cb_IsVisible.SelectedIndex = 0
            End If

            w.cp_MainColor.SelectedColor = GridMainLines_Color
            ' Widths are converted to whole numbers for the thickness up-down controls.
            w.up_MainThickness.Value = Convert.ToInt32(GridMainLines_Width)
            w.cp_SecondColor.SelectedColor = GridSecondLines_Color
            w.up_SecondThickness.Value = Convert.ToInt32(GridSecondLines_Width)


            w.ShowDialog()

            ' Settings are only written back when the dialog reports it was applied.
            If w.isApply = True Then

                ' Text values are converted implicitly to the setting types, so non-numeric text
                ' throws; the assignments run in order, so any settings assigned before the bad
                ' field stay changed and RedrawModel is skipped.
                GridSecondLines_Step = w.txt_GridStep.Text

                G_Xmax = w.txt_Xmax.Text
                G_Xmin = w.txt_Xmin.Text
                G_Ymax = w.txt_Ymax.Text
                G_Ymin = w.txt_Ymin.Text


                ' Re-applies the vertical scale to the entered Z values: entering 250 with factor
                ' 2 stores 500, matching the division done when filling the dialog.
                G_Zmax = w.txt_Zmax.Text * VerticalScalingFactor
                G_Zmin = w.txt_Zmin.Text * VerticalScalingFactor

                IsGridBack = w.cb_Back.IsChecked
                IsGridBottom = w.cb_Bottom.IsChecked
                IsGridFront = w.cb_Front.IsChecked
                IsGridLeft = w.cb_Left.IsChecked
                IsGridRigth = w.cb_Rigth.IsChecked
                IsGridTop = w.cb_Top.IsChecked


                If w.cb_IsVisible.SelectedIndex = 0 Then
                    IsGridVisible = False
                Else
                    IsGridVisible = True
                End If


                GridMainLines_Color = w.cp_MainColor.SelectedColor
                GridSecondLines_Color = w.cp_SecondColor.SelectedColor

                GridMainLines_Width = w.up_MainThickness.Value
                GridSecondLines_Width = w.up_SecondThickness.Value

                RedrawModel()

            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub


#End Region


#Region "Profiles Configurations 3D"
    Private Sub rb_ShowSections_AsGeology_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try

            For i As Integer = 0 To Sections3DDefinition.Count - 1

                ' Geology and heat map are set as opposites on every section, so exactly one
                ' display mode is active per section after this runs.
                Sections3DDefinition(i).IsGeology = True
                Sections3DDefinition(i).IsHeatMap = False

            Next

            RedrawModel()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub rb_ShowSections_AsHeatmap_Click(sender As Object, e As System.Windows.RoutedEventArgs)


        Try

            For i As Integer = 0 To Sections3DDefinition.Count - 1

                Sections3DDefinition(i).IsGeology = False
                Sections3DDefinition(i).IsHeatMap = True

            Next

            RedrawModel()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub
#End Region

#Region "Import Image"

    Private Sub rb_3D_AddImage_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try

            Dim W As New Win_3DImage
            ' The Mode value passed to the image dialog here is "Add".
            W.Mode = "Add"
            W.ShowDialog()
            If W.isApply = True Then

                Dim tmp_imageFile As String = W.File
                Dim tmp_imageFullDir As String = W.Dir

                ' Both corner points take the single Z text, so the image lies in a horizontal
                ' plane; CDec throws on invalid text, and the exception is shown by the handler
                ' below.
                Dim tmp_imagePoint1 As New Point3D(CDec(W.txt_X1.Text), CDec(W.txt_Y1.Text), CDec(W.txt_Z.Text))
                Dim tmp_imagePoint2 As New Point3D(CDec(W.txt_X2.Text), CDec(W.txt_Y2.Text), CDec(W.txt_Z.Text))

                ' The Z text is also passed as its own argument alongside the two corner points.
                Dim tmp_Item As New Image3DItem(tmp_imageFile, tmp_imageFullDir, tmp_imagePoint1, tmp_imagePoint2, W.txt_Z.Text)
                Images3DDefinition.Add(tmp_Item)
                ' The opacity slider value is divided by 100, e.g. 75 becomes 0.75; it is set on
                ' the last item, which is the one just added.
                Images3DDefinition(Images3DDefinition.Count - 1).Opacity = W.sl_Opacity.Value / 100
                RedrawModel()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub rb_3D_Images_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim w As New _3DImage_List
            ' Like the other list dialogs, edits go straight into the shared image collection,
            ' followed by an unconditional redraw.
            w.myList.ItemsSource = Images3DDefinition
            w.ShowDialog()

            RedrawModel()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

#End Region

#End Region
End Class
