' Manages the shared collection of sections shown in myList. It can create a section between two
' items chosen from WellsList in a dialog, rename a section, delete one or all sections, and open
' the selected section in a docked c_SectionEdit document. Each change is made directly on
' My.Application.GeoSections_List and is followed by NacitajSekcie, which rebinds the list so the
' view shows the change. The action handlers wrap their work in Try/Catch and report any exception
' in an error message box.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Media.Imaging

Partial Public Class c_SectionList

    Private Sub NewSection_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' Both combo boxes are filled from the same WellsList, so the start and end are picked
            ' from one set of items. ShowDialog blocks until the dialog closes.
            Dim myWin As New win_New2DSection
            myWin.cb_From.ItemsSource = My.Application.WellsList
            myWin.cb_to.ItemsSource = My.Application.WellsList
            myWin.ShowDialog()
            ' A section is built only when the dialog has set isApply. It uses the typed name and
            ' the IDs of the two selected items. If either box has no selection, reading ID throws
            ' and the Catch shows the message.
            If myWin.isApply Then
                Dim FRom As myDataClass.Well_Item = CType(myWin.cb_From.SelectedItem, myDataClass.Well_Item)
                Dim sTO As myDataClass.Well_Item = CType(myWin.cb_to.SelectedItem, myDataClass.Well_Item)
                Dim newS As New myDataClass.GeoSection(myWin.txt_Name.Text, FRom.ID, sTO.ID)
                My.Application.GeoSections_List.Add(newS)
                NacitajSekcie()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub


    Private Sub DeleteAllSections_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim mb As String = MessageBox.Show("Can you really delete all sections?", "Question", MessageBoxButton.YesNo, MessageBoxImage.Exclamation)
            If mb = MessageBoxResult.Yes Then
                ' This clears the shared collection itself, so any other code holding this list
                ' also sees it empty.
                My.Application.GeoSections_List.Clear()
                NacitajSekcie()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub


    Private Sub DeleteSelectedScheme()
        Try
            Dim mb As String = MessageBox.Show("Can you really detele selected section?", "Question", MessageBoxButton.YesNo, MessageBoxImage.Exclamation)
            If mb = MessageBoxResult.Yes Then
                ' Only the first selected item is removed. With nothing selected, the index lookup
                ' throws and the Catch reports it.
                Dim DelSList As myDataClass.GeoSection = myList.SelectedItems(0)
                My.Application.GeoSections_List.Remove(DelSList)
                NacitajSekcie()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Public Sub NacitajSekcie()
        ' Assigning the same collection again would not change ItemsSource. Setting it to Nothing
        ' first forces the control to rebuild its items, so it picks up additions, removals and
        ' renamed entries.
        myList.ItemsSource = Nothing
        myList.ItemsSource = My.Application.GeoSections_List
    End Sub

    Private Sub c_SectionList_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Binds the list once the control is loaded, so sections already in the collection appear.
        NacitajSekcie()
    End Sub

    Private Sub EditSection_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectSection As myDataClass.GeoSection = myList.SelectedItems(0)
            Dim sectionForm As New c_SectionEdit
            ' The editor is given the first selected section, and that section's name goes into
            ' the document title.
            sectionForm.Scheme = selectSection
            ' Insert a c_SectionEdit into a DocumentContent
            Dim docContent As New AvalonDock.DocumentContent()
            docContent.Title = "Section Editor - " & selectSection.Name
            docContent.Tag = "c_SectionEdit"
            docContent.Icon = New BitmapImage(New Uri("pack://application:,,,/Images/Panels/SectionData_16.png"))
            docContent.Content = sectionForm

            ' Add the DocumentContent to the DocumentPane
            Dim mmm As MainWindow = Application.Current.MainWindow
            ' The same main-window handler is attached to closing, activation changes and
            ' initialization, so the main window is notified at each of these points for this
            ' document.
            AddHandler docContent.Closing, AddressOf mmm.myDockPanel_ActiveDocumentChanged
            AddHandler docContent.IsActiveDocumentChanged, AddressOf mmm.myDockPanel_ActiveDocumentChanged
            AddHandler docContent.Initialized, AddressOf mmm.myDockPanel_ActiveDocumentChanged
            ' The document is shown in the main window's dock panel and then focused, so the new
            ' editor becomes the active document.
            docContent.Show(mmm.myDockPanel)
            docContent.Focus()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub myList_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles myList.MouseDoubleClick
        Try
            ' Performs the same steps as EditSection_Click, using the list's first selected item
            ' at the time of the double-click.
            Dim selectSection As myDataClass.GeoSection = myList.SelectedItems(0)
            Dim sectionForm As New c_SectionEdit
            sectionForm.Scheme = selectSection
            ' Insert a c_SectionEdit into a DocumentContent
            Dim docContent As New AvalonDock.DocumentContent()
            docContent.Title = "Section Editor - " & selectSection.Name
            docContent.Tag = "c_SectionEdit"
            docContent.Icon = New BitmapImage(New Uri("pack://application:,,,/Images/Panels/SectionData_16.png"))
            docContent.Content = sectionForm

            ' Add the DocumentContent to the DocumentPane
            Dim mmm As MainWindow = Application.Current.MainWindow
            AddHandler docContent.Closing, AddressOf mmm.myDockPanel_ActiveDocumentChanged
            AddHandler docContent.IsActiveDocumentChanged, AddressOf mmm.myDockPanel_ActiveDocumentChanged
            AddHandler docContent.Initialized, AddressOf mmm.myDockPanel_ActiveDocumentChanged
            docContent.Show(mmm.myDockPanel)
            docContent.Focus()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub RenameSection_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim section As myDataClass.GeoSection = myList.SelectedItems(0)
            Dim iname As String = InputBox("New Name of Seleted Section.", "Name", section.Name)
            ' InputBox returns "" when cancelled, so an empty or unchanged name leaves the section
            ' as it is and skips the rebind. A new name is set on the object in place, and
            ' NacitajSekcie then refreshes the displayed text.
            If iname <> "" And iname <> section.Name Then
                section.Name = iname
                NacitajSekcie()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
