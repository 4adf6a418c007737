' Edits the technical scheme of one well held in Well, which has four collections (well diameters,
' casing diameters, groundwater levels and piezometers) shown in list controls and drawn by
' plot_TechnicalScheme. Every change follows the same path: a dialog or confirmation changes a
' collection, GetDepth recomputes Well.Depth as the deepest value, and Nacitaj rebinds the lists
' and calls Vykresli to redraw the plot. Items are changed in place on the caller's Well object
' and no copy is kept, so closing the window does not roll anything back. Well must be assigned
' before the window loads, because the Loaded handler reads it at once.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class win_TechnicalScheme_Edit

    ''' <summary>
    ''' The well group being edited; all four lists and Depth are read and written directly on this
    ''' object, so the caller sees every change.
    ''' </summary>
    Public Well As myDataClass.TechnicalData_Group
    ''' <summary>
    ''' Only passed on to the plot on each redraw.
    ''' </summary>
    Public WellID As String
    ''' <summary>
    ''' Closes without any undo step; every change has already been written into Well.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Escape closes the window the same way as Button1.
    ''' </summary>
    Private Sub win_TechnicalScheme_Edit_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then Me.Close()
    End Sub

    ''' <summary>
    ''' First binding and drawing happen here, so the caller must set Well and WellID before showing
    ''' the window.
    ''' </summary>
    Private Sub win_TechnicalScheme_Edit_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Nacitaj()
    End Sub

    ''' <summary>
    ''' Nacitaj rebinds all four lists. Setting ItemsSource to Nothing first means the following
    ''' assignment is a real change even when it is the same collection, so the rows are rebuilt and
    ''' show properties edited in place.
    ''' </summary>
    Sub Nacitaj()
        myList_WellDiameter.ItemsSource = Nothing
        myList_WellDiameter.ItemsSource = Well.WellDiameter_List

        myList_CasingDiameter.ItemsSource = Nothing
        myList_CasingDiameter.ItemsSource = Well.CasingDiameter_List

        myList_GroundwaterLevels.ItemsSource = Nothing
        myList_GroundwaterLevels.ItemsSource = Well.GroudWaterLevels

        myList_Piesometers.ItemsSource = Nothing
        myList_Piesometers.ItemsSource = Well.Piezometer_List

        ' Ends with Vykresli so that every data change also redraws the plot.
        Vykresli()
    End Sub

    ''' <summary>
    ''' Vykresli sends the current state to the plot. It clears and reassigns well in the same way
    ''' as the list rebinding, and sets all inputs before RedrawScheme so the redraw uses them.
    ''' </summary>
    Sub Vykresli()
        plot_TechnicalScheme.well = Nothing
        plot_TechnicalScheme.well = Well
        plot_TechnicalScheme.WellID = WellID
        ' Well.Depth is kept current by GetDepth, which runs before Nacitaj on every change path,
        ' so the plot's vertical range follows the deepest record.
        plot_TechnicalScheme.PlotMaxDepth = Well.Depth
        plot_TechnicalScheme.RedrawScheme()
    End Sub


#Region "Well Diameter list"

    ''' <summary>
    ''' Clears every well diameter record after a Yes answer; No leaves the list as it was.
    ''' </summary>
    Private Sub bt_WellDiameter_Delete_Click(sender As Object, e As RoutedEventArgs) Handles bt_WellDiameter_Delete.Click

        Dim dialogresult = MessageBox.Show("Can you really delete all well diameter records?", _
                                                "Question", System.Windows.MessageBoxButton.YesNo, _
                                                System.Windows.MessageBoxImage.Question)
        If dialogresult = MessageBoxResult.Yes Then
            Well.WellDiameter_List.Clear()
            ' GetDepth runs before Nacitaj so that the redraw already uses the new maximum depth.
            GetDepth()
            Nacitaj()
        End If

    End Sub
    ''' <summary>
    ''' Adds one well diameter interval from the dialog, but only when the dialog reports IsAdd. The
    ''' text fields are converted with CDec, which parses using the current culture.
    ''' </summary>
    Private Sub bt_WellDiameter_Add_Click(sender As Object, e As RoutedEventArgs) Handles bt_WellDiameter_Add.Click

        Dim adddlg As New win_TechnicalData_AddWellDiameter
        adddlg.ShowDialog()
        If adddlg.IsAdd Then
            Well.WellDiameter_List.Add(New myDataClass.Technical_WellDiameter(CDec(adddlg.txt_From.Text), _
                                                                              CDec(adddlg.txt_To.Text), _
                                                                              CDec(adddlg.txt_Diameter.Text)))
            ' Add appends to the end, so index Count - 1 is the record just created; its hatch
            ' styling is copied from the dialog's hatch preview.
            Well.WellDiameter_List(Well.WellDiameter_List.Count - 1).BackgroundColor = adddlg.Hatch.Geology.BackgroundColor
            Well.WellDiameter_List(Well.WellDiameter_List.Count - 1).ForegroundColor = adddlg.Hatch.Geology.ForegroundColor
            Well.WellDiameter_List(Well.WellDiameter_List.Count - 1).HatchFile = adddlg.Hatch.Geology.HatchFile
            Well.WellDiameter_List(Well.WellDiameter_List.Count - 1).HatchStyle = adddlg.Hatch.Geology.HatchStyle
            Well.WellDiameter_List(Well.WellDiameter_List.Count - 1).HatchRotation = adddlg.Hatch.Geology.HatchRotation
            GetDepth()
            Nacitaj()
        End If
    End Sub

#End Region



#Region "Casing Diameter list"

    ''' <summary>
    ''' Same all-or-nothing clearing as the well diameter list, applied to casing records.
    ''' </summary>
    Private Sub bt_CasingDiameter_Delete_Click(sender As Object, e As RoutedEventArgs) Handles bt_CasingDiameter_Delete.Click

        Dim dialogresult = MessageBox.Show("Can you really delete all casing diameter records?", _
                                                "Question", System.Windows.MessageBoxButton.YesNo, _
                                                System.Windows.MessageBoxImage.Question)
        If dialogresult = MessageBoxResult.Yes Then
            Well.CasingDiameter_List.Clear()
            GetDepth()
            Nacitaj()
        End If

    End Sub
    ''' <summary>
    ''' Reuses win_TechnicalData_AddWellDiameter; its From, To, Diameter and hatch fields fill a
    ''' Technical_CasingDiameter instead.
    ''' </summary>
    Private Sub bt_CasingDiameter_Add_Click(sender As Object, e As RoutedEventArgs) Handles bt_CasingDiameter_Add.Click
        Dim adddlg As New win_TechnicalData_AddWellDiameter
        adddlg.ShowDialog()
        If adddlg.IsAdd Then
            Well.CasingDiameter_List.Add(New myDataClass.Technical_CasingDiameter(CDec(adddlg.txt_From.Text), _
                                                                              CDec(adddlg.txt_To.Text), _
                                                                              CDec(adddlg.txt_Diameter.Text)))
            ' As with well diameters, the last element is the one just added and gets the dialog's
            ' hatch styling.
            Well.CasingDiameter_List(Well.CasingDiameter_List.Count - 1).BackgroundColor = adddlg.Hatch.Geology.BackgroundColor
            Well.CasingDiameter_List(Well.CasingDiameter_List.Count - 1).ForegroundColor = adddlg.Hatch.Geology.ForegroundColor
            Well.CasingDiameter_List(Well.CasingDiameter_List.Count - 1).HatchFile = adddlg.Hatch.Geology.HatchFile
            Well.CasingDiameter_List(Well.CasingDiameter_List.Count - 1).HatchStyle = adddlg.Hatch.Geology.HatchStyle
            Well.CasingDiameter_List(Well.CasingDiameter_List.Count - 1).HatchRotation = adddlg.Hatch.Geology.HatchRotation
            GetDepth()
            Nacitaj()
        End If
    End Sub

#End Region


#Region "GroundWater levels List"


    ''' <summary>
    ''' Adds a groundwater level when the dialog's isApply flag is set. The stored image is the
    ''' Source string of the picture in the chosen combo item, and GWLevel_Edit_MouseUp later finds
    ''' the combo entry by matching that string.
    ''' </summary>
    Private Sub bt_GroundWaterLevel_Add_Click(sender As Object, e As RoutedEventArgs) Handles bt_GroundWaterLevel_Add.Click
        Dim newGWLevel As New win_TechnicalData_GWLevel
        newGWLevel.ShowDialog()
        If newGWLevel.isApply Then
            ' Requires a selected combo entry whose Content is an Image; both are taken without a
            ' check.
            Dim cbitem As ComboBoxItem = newGWLevel.cb_Image.SelectedItem
            Dim img As Image = cbitem.Content

            Well.GroudWaterLevels.Add(New myDataClass.Technical_WaterLevels(CDec(newGWLevel.txt_Depth.Text),
                                                                            img.Source.ToString))
            GetDepth()
            Nacitaj()
        End If
    End Sub
    ''' <summary>
    ''' Clears every groundwater level after a Yes answer.
    ''' </summary>
    Private Sub bt_GroundWaterLevel_Delete_Click(sender As Object, e As RoutedEventArgs) Handles bt_GroundWaterLevel_Delete.Click
        Dim dialogresult = MessageBox.Show("Can you really delete all groundwater level records?", _
                                                "Question", System.Windows.MessageBoxButton.YesNo, _
                                                System.Windows.MessageBoxImage.Question)
        If dialogresult = MessageBoxResult.Yes Then
            Well.GroudWaterLevels.Clear()
            GetDepth()
            Nacitaj()
        End If
    End Sub

#End Region


#Region "Piezometers List"


    ''' <summary>
    ''' Adds a piezometer from four numeric fields (depth, filter from, filter to, water level);
    ''' piezometers carry no hatch styling.
    ''' </summary>
    Private Sub bt_Piesometers_Add_Click(sender As Object, e As RoutedEventArgs) Handles bt_Piesometers_Add.Click
        Dim piezometerDlg As New win_TechnicalData_AddPiezometer
        piezometerDlg.ShowDialog()
        If piezometerDlg.IsAdd Then
            Well.Piezometer_List.Add(New myDataClass.Technical_Piezometer(CDec(piezometerDlg.txt_Depth.Text),
                                                                          CDec(piezometerDlg.txt_FilterFrom.Text),
                                                                          CDec(piezometerDlg.txt_FilterTo.Text),
                                                                          CDec(piezometerDlg.txt_WaterLevel.Text)))
            GetDepth()
            Nacitaj()
        End If
    End Sub
    ''' <summary>
    ''' Clears every piezometer after a Yes answer.
    ''' </summary>
    Private Sub bt_Piesometers_Delete_Click(sender As Object, e As RoutedEventArgs) Handles bt_Piesometers_Delete.Click
        Dim dialogresult = MessageBox.Show("Can you really delete all piezometers records?", _
                                               "Question", System.Windows.MessageBoxButton.YesNo, _
                                               System.Windows.MessageBoxImage.Question)
        If dialogresult = MessageBoxResult.Yes Then
            Well.Piezometer_List.Clear()
            GetDepth()
            Nacitaj()
        End If
    End Sub

#End Region


#Region "Alle plot current depth"
    ''' <summary>
    ''' GetDepth finds the deepest value among casing DepthTo, groundwater level Depth, piezometer
    ''' Depth and well diameter DepthTo. Starting from 0 means empty lists give a depth of 0, and
    ''' negative values never lower it below 0. Example: casing to 12.5, a water level at 8, a
    ''' piezometer at 15 and a well diameter to 14 give 15. DepthFrom and the filter bounds are not
    ''' considered.
    ''' </summary>
    Private Sub GetDepth()
        Dim wellmaxdepth As Decimal = 0
        For i = 0 To Well.CasingDiameter_List.Count - 1
            If Well.CasingDiameter_List(i).DepthTo > wellmaxdepth Then
                wellmaxdepth = Well.CasingDiameter_List(i).DepthTo
            End If
        Next
        For i = 0 To Well.GroudWaterLevels.Count - 1
            If Well.GroudWaterLevels(i).Depth > wellmaxdepth Then
                wellmaxdepth = Well.GroudWaterLevels(i).Depth
            End If
        Next
        For i = 0 To Well.Piezometer_List.Count - 1
            If Well.Piezometer_List(i).Depth > wellmaxdepth Then
                wellmaxdepth = Well.Piezometer_List(i).Depth
            End If
        Next
        For i = 0 To Well.WellDiameter_List.Count - 1
            If Well.WellDiameter_List(i).DepthTo > wellmaxdepth Then
                wellmaxdepth = Well.WellDiameter_List(i).DepthTo
            End If
        Next
        ' Written back onto Well so that Vykresli passes it to the plot as PlotMaxDepth.
        Well.Depth = wellmaxdepth
    End Sub
#End Region

#Region "Aktualizuje plot ked zmenim jeho velkost"
    ''' <summary>
    ''' Redraws on resize so the scheme fits the new size; it calls Vykresli, not Nacitaj, so the
    ''' lists are not rebound.
    ''' </summary>
    Private Sub plot_TechnicalScheme_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles plot_TechnicalScheme.SizeChanged
        Vykresli()
    End Sub
#End Region



#Region "Edit_Delete well diameter items"

    ''' <summary>
    ''' Edits the selected well diameter in place. The dialog is prefilled from the item, and on
    ''' IsAdd the same object gets the new values, so the list keeps the same instance and only the
    ''' rebinding shows the change.
    ''' </summary>
    Private Sub WellDiameter_Edit_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        Dim adddlg As New win_TechnicalData_AddWellDiameter
        ' Uses the list's current selection, so a row must be selected when this runs.
        Dim edititem As myDataClass.Technical_WellDiameter = myList_WellDiameter.SelectedItem
        ' The Decimal values become text by implicit conversion, which uses the current culture
        ' like the CDec calls that read them back.
        adddlg.txt_Diameter.Text = edititem.Diameter
        adddlg.txt_From.Text = edititem.DepthFrom
        adddlg.txt_To.Text = edititem.DepthTo

        ' A new GeologicalScheme_Item carries the hatch settings into the dialog; the five
        ' assignments below overwrite its styling with the item's own.
        adddlg.Hatch.Geology = New myDataClass.GeologicalScheme_Item("LL", "LL", 0, 0, Nothing, Nothing, Nothing, Nothing)
        adddlg.Hatch.Geology.BackgroundColor = edititem.BackgroundColor
        adddlg.Hatch.Geology.ForegroundColor = edititem.ForegroundColor
        adddlg.Hatch.Geology.HatchFile = edititem.HatchFile
        adddlg.Hatch.Geology.HatchRotation = edititem.HatchRotation
        adddlg.Hatch.Geology.HatchStyle = edititem.HatchStyle

        ' RedrawHatch is called after all hatch properties are set, so the preview shows the
        ' item's style when the dialog opens.
        adddlg.Hatch.RedrawHatch()
        adddlg.ShowDialog()
        ' If the dialog is left without IsAdd, the item is not changed and nothing is redrawn.
        If adddlg.IsAdd Then
            edititem.Diameter = CDec(adddlg.txt_Diameter.Text)
            edititem.DepthFrom = CDec(adddlg.txt_From.Text)
            edititem.DepthTo = CDec(adddlg.txt_To.Text)
            edititem.BackgroundColor = adddlg.Hatch.Geology.BackgroundColor
            edititem.ForegroundColor = adddlg.Hatch.Geology.ForegroundColor
            edititem.HatchFile = adddlg.Hatch.Geology.HatchFile
            edititem.HatchRotation = adddlg.Hatch.Geology.HatchRotation
            edititem.HatchStyle = adddlg.Hatch.Geology.HatchStyle
            GetDepth()
            Nacitaj()
        End If
    End Sub

    ''' <summary>
    ''' Deletes only the selected well diameter after confirmation; Remove works by reference and
    ''' drops the first matching instance.
    ''' </summary>
    Private Sub WellDiameter_DeleteItem_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        Dim dialogresult = MessageBox.Show("Can you really delete selected record?", _
                                                "Question", System.Windows.MessageBoxButton.YesNo, _
                                                System.Windows.MessageBoxImage.Question)
        If dialogresult = MessageBoxResult.Yes Then
            Dim deleteitem As myDataClass.Technical_WellDiameter = myList_WellDiameter.SelectedItem
            Well.WellDiameter_List.Remove(deleteitem)
            GetDepth()
            Nacitaj()
        End If
    End Sub

#End Region


#Region "Edit_Delete casing diameter items"

    ''' <summary>
    ''' Same in-place edit flow as for well diameters, using the same dialog class for a casing
    ''' record.
    ''' </summary>
    Private Sub CasingDiameter_Edit_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        Dim adddlg As New win_TechnicalData_AddWellDiameter
        Dim edititem As myDataClass.Technical_CasingDiameter = myList_CasingDiameter.SelectedItem
        adddlg.txt_Diameter.Text = edititem.Diameter
        adddlg.txt_From.Text = edititem.DepthFrom
        adddlg.txt_To.Text = edititem.DepthTo

        ' A new hatch holder is created for the preview, then filled with the casing item's
        ' styling.
        adddlg.Hatch.Geology = New myDataClass.GeologicalScheme_Item("LL", "LL", 0, 0, Nothing, Nothing, Nothing, Nothing)
        adddlg.Hatch.Geology.BackgroundColor = edititem.BackgroundColor
        adddlg.Hatch.Geology.ForegroundColor = edititem.ForegroundColor
        adddlg.Hatch.Geology.HatchFile = edititem.HatchFile
        adddlg.Hatch.Geology.HatchRotation = edititem.HatchRotation
        adddlg.Hatch.Geology.HatchStyle = edititem.HatchStyle

        adddlg.Hatch.RedrawHatch()
        adddlg.ShowDialog()
        ' On confirmation all eight fields are copied back, then depth and the display are
        ' refreshed.
        If adddlg.IsAdd Then
            edititem.Diameter = CDec(adddlg.txt_Diameter.Text)
            edititem.DepthFrom = CDec(adddlg.txt_From.Text)
            edititem.DepthTo = CDec(adddlg.txt_To.Text)
            edititem.BackgroundColor = adddlg.Hatch.Geology.BackgroundColor
            edititem.ForegroundColor = adddlg.Hatch.Geology.ForegroundColor
            edititem.HatchFile = adddlg.Hatch.Geology.HatchFile
            edititem.HatchRotation = adddlg.Hatch.Geology.HatchRotation
            edititem.HatchStyle = adddlg.Hatch.Geology.HatchStyle
            GetDepth()
            Nacitaj()
        End If
    End Sub

    ''' <summary>
    ''' Deletes only the selected casing record after a Yes answer.
    ''' </summary>
    Private Sub CasingDiameter_DeleteItem_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        Dim dialogresult = MessageBox.Show("Can you really delete selected record?", _
                                                "Question", System.Windows.MessageBoxButton.YesNo, _
                                                System.Windows.MessageBoxImage.Question)
        If dialogresult = MessageBoxResult.Yes Then
            Dim deleteitem As myDataClass.Technical_CasingDiameter = myList_CasingDiameter.SelectedItem
            Well.CasingDiameter_List.Remove(deleteitem)
            GetDepth()
            Nacitaj()
        End If
    End Sub
#End Region


#Region "Edit_Delete piezometers items"

    ''' <summary>
    ''' Edits the selected piezometer in place; the four text fields are prefilled and, on IsAdd,
    ''' all four are written back.
    ''' </summary>
    Private Sub Piezometer_Edit_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        Dim piezometerDlg As New win_TechnicalData_AddPiezometer
        Dim edititem As myDataClass.Technical_Piezometer = myList_Piesometers.SelectedItem
        piezometerDlg.txt_Depth.Text = edititem.Depth
        piezometerDlg.txt_FilterFrom.Text = edititem.FilterFrom
        piezometerDlg.txt_FilterTo.Text = edititem.FilterTo
        piezometerDlg.txt_WaterLevel.Text = edititem.WaterLevel
        piezometerDlg.ShowDialog()
        If piezometerDlg.IsAdd Then
            ' A changed Depth can change the well's maximum depth, which is why GetDepth follows.
            edititem.Depth = CDec(piezometerDlg.txt_Depth.Text)
            edititem.FilterFrom = CDec(piezometerDlg.txt_FilterFrom.Text)
            edititem.FilterTo = CDec(piezometerDlg.txt_FilterTo.Text)
            edititem.WaterLevel = CDec(piezometerDlg.txt_WaterLevel.Text)
            GetDepth()
            Nacitaj()
        End If
    End Sub

    ''' <summary>
    ''' Deletes only the selected piezometer after a Yes answer.
    ''' </summary>
    Private Sub Piezometer_DeleteItem_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        Dim dialogresult = MessageBox.Show("Can you really delete selected record?", _
                                                "Question", System.Windows.MessageBoxButton.YesNo, _
                                                System.Windows.MessageBoxImage.Question)
        If dialogresult = MessageBoxResult.Yes Then
            Dim deleteitem As myDataClass.Technical_Piezometer = myList_Piesometers.SelectedItem
            Well.Piezometer_List.Remove(deleteitem)
            GetDepth()
            Nacitaj()
        End If
    End Sub

#End Region

#Region "Edit_Delete GW level items"

    ''' <summary>
    ''' Edits the selected groundwater level. The stored image string is matched against the file
    ''' names h1.png to h6.png to select combo entries 0 to 5, so the order of the combo items must
    ''' match these names.
    ''' </summary>
    Private Sub GWLevel_Edit_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        Dim newGWLevel As New win_TechnicalData_GWLevel
        Dim edititem As myDataClass.Technical_WaterLevels = myList_GroundwaterLevels.SelectedItem

        newGWLevel.txt_Depth.Text = edititem.Depth
        ' Tests run in order and the first match wins; for example, a string ending in h3.png
        ' fails the first two tests and selects index 2. If no name matches, the combo keeps its
        ' default selection.
        If edititem.Image.Contains("h1.png") Then
            newGWLevel.cb_Image.SelectedIndex = 0
        ElseIf edititem.Image.Contains("h2.png") Then
            newGWLevel.cb_Image.SelectedIndex = 1
        ElseIf edititem.Image.Contains("h3.png") Then
            newGWLevel.cb_Image.SelectedIndex = 2
        ElseIf edititem.Image.Contains("h4.png") Then
            newGWLevel.cb_Image.SelectedIndex = 3
        ElseIf edititem.Image.Contains("h5.png") Then
            newGWLevel.cb_Image.SelectedIndex = 4
        ElseIf edititem.Image.Contains("h6.png") Then
            newGWLevel.cb_Image.SelectedIndex = 5
        End If

        newGWLevel.ShowDialog()
        ' Depth and image are both replaced from the dialog, with the image taken from the chosen
        ' entry's picture Source as when adding.
        If newGWLevel.isApply Then
            edititem.Depth = CDec(newGWLevel.txt_Depth.Text)
            Dim cbitem As ComboBoxItem = newGWLevel.cb_Image.SelectedItem
            Dim img As Image = cbitem.Content
            edititem.Image = img.Source.ToString
            GetDepth()
            Nacitaj()

        End If
    End Sub

    ''' <summary>
    ''' Deletes only the selected groundwater level after a Yes answer, then recomputes depth and
    ''' redraws.
    ''' </summary>
    Private Sub GWLevel_DeleteItem_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        Dim dialogresult = MessageBox.Show("Can you really delete selected record?", _
                                               "Question", System.Windows.MessageBoxButton.YesNo, _
                                               System.Windows.MessageBoxImage.Question)
        If dialogresult = MessageBoxResult.Yes Then
            Dim deleteitem As myDataClass.Technical_WaterLevels = myList_GroundwaterLevels.SelectedItem
            Well.GroudWaterLevels.Remove(deleteitem)
            GetDepth()
            Nacitaj()
        End If
    End Sub

#End Region

End Class
