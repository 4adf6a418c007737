Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow

#Region "Project"
    ''' <summary>
    ''' The project's data lists, in the order they are written to and read from a project file.
    ''' Other windows hold these same list objects, so a project is loaded into them rather than
    ''' replacing them.
    ''' </summary>
    Private Function ProjectLists() As IList()
        With My.Application
            Return New IList() {.WellsList, .GeologicalSchemes_List, .GeologicalSchemes_Items, .PointData_List, .PointData_Items, .PointSumData_List, .RangeData_List, .RangeData_Items, .RangeSumData_List, .HeatMap_List, .OtherData_List, .TectonicData_Item, .ImageData_Item, .LabelData_Item, .TimeSeriesData_Item, .TechnicalScheme_List, .GeoSections_List}
        End With
    End Function

    ''' <summary>
    ''' Shows the project's lists again in the wells and section panels. The data-source panel is
    ''' reset to no chosen well, as after deleting wells.
    ''' </summary>
    Private Sub ProjectPanels_Refresh()
        CType(wndDocuments.Content, c_WellsList).WellsList_Refresh()
        mySourceData.LoadData("")
        my2DSectionList.NacitajSekcie()
    End Sub

    ''' <summary>
    ''' The open documents show data of the old project, so they are closed and the contextual tabs
    ''' hidden before another project's lists are filled.
    ''' </summary>
    Private Sub CloseProjectDocuments()
        For Each doc As AvalonDock.DocumentContent In DocoumentArea.Items.OfType(Of AvalonDock.DocumentContent)().ToList()
            doc.Close()
        Next
        ClosePloterTabs()
        Close2DPloterTabs()
        myActiveSectionEditor = Nothing
        Me.Ribbon.ContextualTabGroups(1).Visibility = Windows.Visibility.Collapsed
    End Sub

    Private Sub rb_Project_New_Click(sender As Object, e As RoutedEventArgs)
        Dim msgreplay As MessageBoxResult = MessageBox.Show("Can you really start a new project? All unsaved data of the current project will be lost.", "New Project", MessageBoxButton.YesNo, MessageBoxImage.Question)
        If msgreplay = MessageBoxResult.Yes Then
            CloseProjectDocuments()
            For Each dataList As IList In ProjectLists()
                dataList.Clear()
            Next
            ProjectPanels_Refresh()
        End If
    End Sub

    ''' <summary>
    ''' The file holds the data lists written by rb_Project_Save_Click with the BinaryFormatter,
    ''' in the order of ProjectLists.
    ''' </summary>
    Private Sub rb_Project_Open_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim projectOpen_FileDialog As New Forms.OpenFileDialog
            projectOpen_FileDialog.Filter = "WellPlotter Project (.wpp)|*.wpp"
            projectOpen_FileDialog.Title = "Open Project"
            If (projectOpen_FileDialog.ShowDialog = Forms.DialogResult.OK) Then
                Me.Cursor = Cursors.Wait
                Dim loadedLists As IList()
                Using stm As Stream = File.OpenRead(projectOpen_FileDialog.FileName)
                    Dim formatter As New BinaryFormatter
                    loadedLists = CType(formatter.Deserialize(stm), IList())
                End Using
                CloseProjectDocuments()
                Dim dataLists As IList() = ProjectLists()
                For i As Integer = 0 To dataLists.Length - 1
                    dataLists(i).Clear()
                    For Each dataItem In loadedLists(i)
                        dataLists(i).Add(dataItem)
                    Next
                Next
                ProjectPanels_Refresh()
                Me.Cursor = Cursors.Arrow
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub rb_Project_Save_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim projectSave_FileDialog As New Forms.SaveFileDialog
            projectSave_FileDialog.Filter = "WellPlotter Project (.wpp)|*.wpp"
            projectSave_FileDialog.DefaultExt = ".wpp"
            projectSave_FileDialog.FileName = "WellPlotter_Project"
            projectSave_FileDialog.Title = "Save Project"
            projectSave_FileDialog.OverwritePrompt = True
            If (projectSave_FileDialog.ShowDialog = Forms.DialogResult.OK) Then
                Me.Cursor = Cursors.Wait
                Using stm As Stream = File.Create(projectSave_FileDialog.FileName)
                    Dim formatter As New BinaryFormatter
                    formatter.Serialize(stm, ProjectLists())
                End Using
                Me.Cursor = Cursors.Arrow
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
#End Region

#Region "Panels"
    ''' <summary>
    ''' A panel the user has closed is shown again in the dock panel.
    ''' </summary>
    Private Sub rb_Panel_Wells_Click(sender As Object, e As RoutedEventArgs)
        wndDocuments.Show()
    End Sub

    Private Sub rb_Panel_DataSources_Click(sender As Object, e As RoutedEventArgs)
        wndFunctionsTree.Show()
    End Sub

    Private Sub rb_Panel_Sections_Click(sender As Object, e As RoutedEventArgs)
        wndSectionData.Show()
    End Sub
#End Region

#Region "Views"
    Private Sub rb_Map_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' Insert a WellsMap into a DocumentContent
            Dim docContent As New AvalonDock.DocumentContent()
            docContent.Title = "Wells Map"
            docContent.Tag = "WellsMap"
            docContent.Content = New WellsMap

            ' The active-document handler hides the contextual groups while the map is active.
            AddHandler docContent.Closing, AddressOf myDockPanel_ActiveDocumentChanged
            AddHandler docContent.IsActiveDocumentChanged, AddressOf myDockPanel_ActiveDocumentChanged
            AddHandler docContent.Initialized, AddressOf myDockPanel_ActiveDocumentChanged
            docContent.Show(myDockPanel)
            docContent.Focus()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub rb_2DView_Click(sender As Object, e As RoutedEventArgs)
        ' The Tag "2D" makes the dialog build a 2D plot instead of a well plot.
        Dim newPlot As New win_Plotter_AddNew
        newPlot.Tag = "2D"
        newPlot.ShowDialog()
    End Sub
#End Region

#Region "About"
    Private Sub rb_About_Click(sender As Object, e As RoutedEventArgs)
        Dim aboutWindow As New About
        aboutWindow.ShowDialog()
    End Sub
#End Region

End Class
