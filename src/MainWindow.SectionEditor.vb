Imports System.Windows.Media.Animation
Imports Microsoft.Windows.Controls.Ribbon

Partial Public Class MainWindow
    Inherits RibbonWindow

    '############## SECTION EDITOR TAB ######################
    ' Every command works on the active section editor and does nothing while none is active.

    Private Sub rb_SectionEditor_SetStartWell_Click(sender As Object, e As RoutedEventArgs) Handles rb_SectionEditor_SetStartWell.Click
        ' myActiveSectionEditor is set by myDockPanel_ActiveDocumentChanged when a c_SectionEdit
        ' document becomes active. It is cleared when a plot, 2D plot or map becomes active, and
        ' by CloseProjectDocuments, so this check covers each of those paths.
        If Not IsNothing(myActiveSectionEditor) Then
            myActiveSectionEditor.SetFromGeology()
        End If
    End Sub

    Private Sub rb_SectionEditor_SetEndWell_Click(sender As Object, e As RoutedEventArgs) Handles rb_SectionEditor_SetEndWell.Click
        If Not IsNothing(myActiveSectionEditor) Then
            myActiveSectionEditor.SetToGeology()
        End If
    End Sub

    Private Sub rb_SectionEditor_AddLayer_Click(sender As Object, e As RoutedEventArgs) Handles rb_SectionEditor_AddLayer.Click
        If Not IsNothing(myActiveSectionEditor) Then
            myActiveSectionEditor.AddNewLayer()
        End If
    End Sub

    Private Sub rb_SectionEditor_SelectLayer_Click(sender As Object, e As RoutedEventArgs) Handles rb_SectionEditor_SelectLayer.Click
        If Not IsNothing(myActiveSectionEditor) Then
            myActiveSectionEditor.SelectLayer()
        End If
    End Sub

    Private Sub rb_SectionEditor_Delete_Click(sender As Object, e As RoutedEventArgs) Handles rb_SectionEditor_Delete.Click
        If Not IsNothing(myActiveSectionEditor) Then
            myActiveSectionEditor.DeleteLayer()
        End If
    End Sub

    Private Sub rb_SectionEditor_FinishEditation_Click(sender As Object, e As RoutedEventArgs) Handles rb_SectionEditor_FinishEditation.Click
        ' Applying the edits does not hide the section editor group; it stays visible until
        ' another document type becomes active or the project's documents are closed.
        If Not IsNothing(myActiveSectionEditor) Then
            myActiveSectionEditor.ApplyChanges()
        End If
    End Sub

    ' The radio buttons only set the mode that the editor's canvas mouse handlers read. AddNewLayer
    ' and SelectLayer check TopSlice and NewPoint themselves, which runs these handlers with the
    ' same values they have just set.
    Private Sub rb_SectionEditor_TopSlice_Checked(sender As Object, e As RoutedEventArgs) Handles rb_SectionEditor_TopSlice.Checked
        ' EditMode (TopSlice or BottomSlice) and EditFunction (Add, Move, Delete or Position) are
        ' separate properties, so the slice buttons and the point buttons are set independently
        ' and one value of each stays in force.
        If Not IsNothing(myActiveSectionEditor) Then
            ' The mode is a plain string, so it must match the text the editor compares against; a
            ' misspelling still compiles.
            myActiveSectionEditor.EditMode = "TopSlice"
        End If
    End Sub

    Private Sub rb_SectionEditor_BottomSlice_Checked(sender As Object, e As RoutedEventArgs) Handles rb_SectionEditor_BottomSlice.Checked
        ' If no editor is active when a button is checked, the choice is stored nowhere. Because
        ' myDockPanel_ActiveDocumentChanged does not rerun these handlers, an editor that later
        ' becomes active keeps its own EditMode rather than the checked button's value.
        If Not IsNothing(myActiveSectionEditor) Then
            myActiveSectionEditor.EditMode = "BottomSlice"
        End If
    End Sub

    Private Sub rb_SectionEditor_NewPoint_Checked(sender As Object, e As RoutedEventArgs) Handles rb_SectionEditor_NewPoint.Checked
        If Not IsNothing(myActiveSectionEditor) Then
            ' As with EditMode, these function names are strings that have to match the editor's
            ' own checks exactly.
            myActiveSectionEditor.EditFunction = "Add"
        End If
    End Sub

    Private Sub rb_SectionEditor_MovePoint_Checked(sender As Object, e As RoutedEventArgs) Handles rb_SectionEditor_MovePoint.Checked
        If Not IsNothing(myActiveSectionEditor) Then
            myActiveSectionEditor.EditFunction = "Move"
        End If
    End Sub

    Private Sub rb_SectionEditor_ClearPoint_Checked(sender As Object, e As RoutedEventArgs) Handles rb_SectionEditor_ClearPoint.Checked
        If Not IsNothing(myActiveSectionEditor) Then
            myActiveSectionEditor.EditFunction = "Delete"
        End If
    End Sub

    Private Sub rb_SectionEditor_PointPosition_Checked(sender As Object, e As RoutedEventArgs) Handles rb_SectionEditor_PointPosition.Checked
        If Not IsNothing(myActiveSectionEditor) Then
            myActiveSectionEditor.EditFunction = "Position"
        End If
    End Sub

    Private Sub rb_SectionEditor_CreateHeatMap_Click(sender As Object, e As RoutedEventArgs) Handles rb_SectionEditor_CreateHeatMap.Click
        ' Creating or clearing the heat map acts only on the editor held in myActiveSectionEditor,
        ' so other open section editors are not touched.
        If Not IsNothing(myActiveSectionEditor) Then
            myActiveSectionEditor.CreateHeatMap()
        End If
    End Sub

    Private Sub rb_SectionEditor_DeleteHeatMap_Click(sender As Object, e As RoutedEventArgs) Handles rb_SectionEditor_DeleteHeatMap.Click
        If Not IsNothing(myActiveSectionEditor) Then
            myActiveSectionEditor.ClearHeatMap()
        End If
    End Sub

End Class
