' A panel that shows the source data of one well in eight sections: geological schemes, point
' sets, summary point sets, range sets, summary range sets, heat maps, other data and technical
' schemes. LoadData is the single entry point. It shows or hides every section at once, puts the
' well's name from My.Application.WellsList into the label, then gives the same well ID to each
' section's list and asks that list to reload. The menu click handlers only forward add and
' delete-all requests to the matching list. The Loaded handler and LoadData share FirstLoad, so
' the empty first load happens at most once.
Option Explicit On
Option Strict On
Imports System.Windows

Partial Public Class c_SourceData
    ''' <summary>
    ''' Stays True until LoadData runs for the first time, whether the caller or the Loaded handler
    ''' makes that call.
    ''' </summary>
    Public FirstLoad As Boolean = True

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub
    ''' <summary>
    ''' An empty WellID hides all sections, clears the label and returns before any list is touched.
    ''' Any other ID is loaded into all eight lists in a fixed order.
    ''' </summary>
    Public Sub LoadData(ByVal WellID As String)
        ' This is cleared before anything else. If a caller loads a well before the control fires
        ' Loaded, the Loaded handler then skips its empty load and does not wipe out the chosen
        ' well.
        FirstLoad = False
        Try
            If WellID.ToString = "" Then
                lbl_Well.Content = ""
                ex_GeologicalScheme.Visibility = Windows.Visibility.Collapsed
                ex_HeatMaps.Visibility = Windows.Visibility.Collapsed
                ex_OtherData.Visibility = Windows.Visibility.Collapsed
                ex_PointData.Visibility = Windows.Visibility.Collapsed
                ex_PointSumData.Visibility = Windows.Visibility.Collapsed
                ex_RangeData.Visibility = Windows.Visibility.Collapsed
                ex_RangeSumData.Visibility = Windows.Visibility.Collapsed
                ex_TechnicalScheme.Visibility = Windows.Visibility.Collapsed
                Exit Sub
            Else

                ''Видимые
                ex_GeologicalScheme.Visibility = Windows.Visibility.Visible
                ex_HeatMaps.Visibility = Windows.Visibility.Visible
                ex_OtherData.Visibility = Windows.Visibility.Visible
                ex_PointData.Visibility = Windows.Visibility.Visible
                ex_PointSumData.Visibility = Windows.Visibility.Visible
                ex_RangeData.Visibility = Windows.Visibility.Visible
                ex_RangeSumData.Visibility = Windows.Visibility.Visible
                ex_TechnicalScheme.Visibility = Windows.Visibility.Visible
            End If

            ''Suite
            ''Ищем и загружаем ее название в свойство Label

            For a As Integer = 0 To My.Application.WellsList.Count - 1
                ' This is a linear search, and the first well whose ID matches wins. If no well
                ' matches, the label keeps whatever it showed before, because it is only cleared
                ' in the empty-ID branch.
                If My.Application.WellsList.Item(a).ID = WellID Then
                    lbl_Well.Content = My.Application.WellsList.Item(a).Name
                    Exit For
                End If
            Next

            ''Геологические разрезы
            lst_GeologicalSchemes_List.WellID = WellID
            ' The geological schemes are loaded through the section's Content, cast to
            ' c_SourceData_GeologicalSchemes, not through lst_GeologicalSchemes_List. If the
            ' content is of another type, the cast throws and the Catch below handles it.
            Dim lst_GeologicalSchemes_List_ As c_SourceData_GeologicalSchemes = CType(ex_GeologicalScheme.Content, c_SourceData_GeologicalSchemes)
            lst_GeologicalSchemes_List_.LoadSchemes(WellID)

            ''Наборы точек
            '' Точки
            lst_PointData_List.WellID = WellID
            ' Each list gets its WellID property set before its load call receives the same ID.
            lst_PointData_List.LoadPointsDatasets(WellID)
            '' Итоговые точки
            lst_PointSumData_List.WellID = WellID
            lst_PointSumData_List.LoadPointsDatasets(WellID)

            ''Наборы ранжированных точек
            '' Точки
            lst_RangeData_List.WellID = WellID
            lst_RangeData_List.LoadRangeDatasets(WellID)
            '' Итоговые точки
            lst_RangeSumData_List.WellID = WellID
            ' The summary range list is loaded with LoadPointsDatasets, while the range list above
            ' uses LoadRangeDatasets.
            lst_RangeSumData_List.LoadPointsDatasets(WellID)

            ''Картограммы
            lst_HeatMapData_List.WellID = WellID
            lst_HeatMapData_List.LoadPointsDatasets(WellID)

            ''Другие данные
            lst_OtherData_List.WellID = WellID
            lst_OtherData_List.LoadPointsDatasets(WellID)

            ''Технологические схемы
            lst_TechnicalSchemes_List.WellID = WellID
            lst_TechnicalSchemes_List.LoadSchemes(WellID)


        Catch ex As Exception
            ' Any failure in the steps above stops at this point, and the lists after the failing
            ' one are not reloaded. The sections were already made visible and stay that way.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End Try
        Return
    End Sub
#Region "Геологические разрезы"
    ''' <summary>
    ''' This and every handler below forwards the menu action to its section's list and does nothing
    ''' else, so the list decides how an item is added or removed.
    ''' </summary>
    Private Sub m_GeologicalScheme_Add_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        lst_GeologicalSchemes_List.AddScheme()
    End Sub

    'Удалить все разрезы
    Private Sub m_GeologicalScheme_DeleteAll_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        lst_GeologicalSchemes_List.DeleteAlSchemes()
    End Sub
#End Region
#Region "Наборы точек"
    Private Sub m_PointData_Add_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        lst_PointData_List.AddScheme()
    End Sub
    Private Sub m_PointData_DeleteAll_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        lst_PointData_List.DeleteAlSchemes()
    End Sub

#End Region

#Region "Итоговые наборы точек"
    Private Sub m_PointSumData_Add_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        lst_PointSumData_List.AddScheme()
    End Sub
    Private Sub m_PointSumData_DeleteAll_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        lst_PointSumData_List.DeleteAlSchemes()
    End Sub


#End Region


#Region "Наборы ранжированных точек"
    Private Sub m_RangeData_Add_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        lst_RangeData_List.AddScheme()
    End Sub
    Private Sub m_RangeData_DeleteAll_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        lst_RangeData_List.DeleteAlSchemes()
    End Sub

#End Region

#Region "Итоговые наборы ранжированных точек"
    Private Sub m_RangeSumData_Add_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        lst_RangeSumData_List.AddScheme()
    End Sub
    Private Sub m_RangeSumData_DeleteAll_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        lst_RangeSumData_List.DeleteAlSchemes()
    End Sub


#End Region

#Region "Картограммы"
    Private Sub m_HeatMapData_Add_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        lst_HeatMapData_List.AddScheme()
    End Sub
    Private Sub m_HeatMapData_DeleteAll_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        lst_HeatMapData_List.DeleteAlSchemes()
    End Sub

#End Region

#Region "Другие данные"
    ''' <summary>
    ''' The other-data list is one list for several kinds of item, and the kind is passed as a
    ''' string: "Text" here, then "Image", "TimeSeries" and "Tectonic" in the handlers below.
    ''' </summary>
    Private Sub m_OtherData_Text_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        lst_OtherData_List.AddScheme("Text")
    End Sub
    Private Sub m_OtherData_DeleteAll_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        lst_OtherData_List.DeleteAlSchemes()
    End Sub

    Private Sub m_OtherData_Images_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        lst_OtherData_List.AddScheme("Image")
    End Sub

    Private Sub m_OtherData_TimeSeries_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        lst_OtherData_List.AddScheme("TimeSeries")
    End Sub

    Private Sub m_OtherData_Tectonic_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        lst_OtherData_List.AddScheme("Tectonic")
    End Sub

#End Region

#Region "Технологические схемы"
    Private Sub m_TechnocalScheme_Add_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        lst_TechnicalSchemes_List.AddScheme()
    End Sub
    Private Sub m_TechnicalScheme_DeleteAll_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        lst_TechnicalSchemes_List.DeleteAlSchemes()
    End Sub


#End Region

    ''' <summary>
    ''' WPF can raise Loaded more than once, for example when the control is placed in the visual
    ''' tree again. FirstLoad limits the reset to the first time, and only when LoadData has not
    ''' already been called.
    ''' </summary>
    Private Sub c_SourceData_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' An empty ID brings the panel to its start state, with every section hidden and the
            ' label blank.
            LoadData("")
            FirstLoad = False
        End If
    End Sub
End Class
