Imports System.IO
Imports System.Windows
Imports System.Xml.Serialization
Imports Microsoft.Win32

''' <summary>
''' Interaction logic for win_GeologicalScheme_EditVisualProperties.xaml
''' </summary>
Partial Public Class win_GeologicalScheme_EditVisualProperties
    ''' <summary>
    ''' This holds the rows shown in myList, with one entry per GeoID. Apply, Export and Import all
    ''' work from these rows.
    ''' </summary>
    Public Items As New List(Of myDataClass.GeologicalScheme_Item)
    ''' <summary>
    ''' WellID and SchemeID must be set before the window is shown, because Loaded reads them. A
    ''' WellID of "All" loads every scheme.
    ''' </summary>
    Public WellID, SchemeID As String

    Public Sub New()
        InitializeComponent()
    End Sub
    Private Sub win_GeologicalScheme_EditVisualProperties_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes without applying, the same as the Close button.
        If e.Key = Input.Key.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub win_GeologicalScheme_EditVisualProperties_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ' WellID is only compared with "All" here. Otherwise the rows come from the items
            ' whose GroupID equals SchemeID, and WellID plays no other part.
            If WellID <> "All" Then
                For I = 0 To My.Application.GeologicalSchemes_Items.Count - 1
                    If My.Application.GeologicalSchemes_Items(I).GroupID = SchemeID Then
                        'Проверка на повторение
                        Dim m_f As Boolean = False
                        ' Items is not cleared first, so anything put in it before the window
                        ' loads stays, and its GeoIDs block later items with the same GeoID. The
                        ' first item met for each GeoID is the one shown.
                        If Items.Count > 0 Then
                            For J = 0 To Items.Count - 1
                                If Items(J).GeoID = My.Application.GeologicalSchemes_Items(I).GeoID Then
                                    m_f = True
                                    Exit For
                                End If
                            Next
                            If Not m_f Then
                                Items.Add(My.Application.GeologicalSchemes_Items(I))
                            End If
                        Else
                            Items.Add(My.Application.GeologicalSchemes_Items(I))
                        End If

                    End If
                Next
                Me.myList.ItemsSource = Items
            Else
                ' In "All" mode items from every scheme are merged into one row per GeoID, so one
                ' edited row stands for that GeoID in all schemes.
                For I = 0 To My.Application.GeologicalSchemes_Items.Count - 1
                    'Проверка на повторение
                    Dim m_f As Boolean = False
                    If Items.Count > 0 Then
                        For J = 0 To Items.Count - 1
                            If Items(J).GeoID = My.Application.GeologicalSchemes_Items(I).GeoID Then
                                m_f = True
                                Exit For
                            End If
                        Next
                        If Not m_f Then
                            Items.Add(My.Application.GeologicalSchemes_Items(I))
                        End If
                    Else
                        Items.Add(My.Application.GeologicalSchemes_Items(I))
                    End If
                Next
                Me.myList.ItemsSource = Items
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' This handler is wired to the image's MouseUp in the XAML. It acts on the list's
    ''' SelectedItem, and does nothing if no row is selected.
    ''' </summary>
    Private Sub Image_MouseDown(sender As Object, e As Input.MouseButtonEventArgs)
        Try
            Dim my_win As New win_GeologicalScheme_EditHatch
            Dim selItem As myDataClass.GeologicalScheme_Item
            selItem = DirectCast(Me.myList.SelectedItem, myDataClass.GeologicalScheme_Item)
            If IsNothing(selItem) = False Then
                ' The hatch editor gets a fresh item built from selItem, so closing it without
                ' applying leaves selItem unchanged; only the five visual properties are copied
                ' back below.
                my_win.myHatch.Geology = New myDataClass.GeologicalScheme_Item(selItem.WellID, selItem.GroupID, selItem._From, selItem._To, selItem.GeoID, selItem.Name, selItem.Description, selItem.Comment)
                my_win.myHatch.Geology.BackgroundColor = selItem.BackgroundColor
                my_win.myHatch.Geology.ForegroundColor = selItem.ForegroundColor
                my_win.myHatch.Geology.HatchFile = selItem.HatchFile
                my_win.myHatch.Geology.HatchRotation = selItem.HatchRotation
                my_win.myHatch.Geology.HatchStyle = selItem.HatchStyle
                my_win.ShowDialog()
                If my_win.IsApply Then
                    selItem.BackgroundColor = my_win.myHatch.Geology.BackgroundColor
                    selItem.ForegroundColor = my_win.myHatch.Geology.ForegroundColor
                    selItem.HatchFile = my_win.myHatch.Geology.HatchFile
                    selItem.HatchRotation = my_win.myHatch.Geology.HatchRotation
                    selItem.HatchStyle = my_win.myHatch.Geology.HatchStyle
                    ' Rebinding redraws the rows with the applied values.
                    Me.myList.ItemsSource = Nothing
                    Me.myList.ItemsSource = Me.Items
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Try
            If WellID <> "All" Then
                For I = 0 To My.Application.GeologicalSchemes_Items.Count - 1
                    If My.Application.GeologicalSchemes_Items(I).GroupID = SchemeID Then
                        ' Items holds each GeoID once, so leaving at the first match loses
                        ' nothing. Scheme items whose GeoID has no row keep their current
                        ' settings.
                        For J = 0 To Items.Count - 1
                            If My.Application.GeologicalSchemes_Items(I).GeoID = Items(J).GeoID Then
                                My.Application.GeologicalSchemes_Items(I).BackgroundColor = Items(J).BackgroundColor
                                My.Application.GeologicalSchemes_Items(I).ForegroundColor = Items(J).ForegroundColor
                                My.Application.GeologicalSchemes_Items(I).HatchFile = Items(J).HatchFile
                                My.Application.GeologicalSchemes_Items(I).HatchRotation = Items(J).HatchRotation
                                My.Application.GeologicalSchemes_Items(I).HatchStyle = Items(J).HatchStyle
                                Exit For
                            End If
                        Next
                    End If
                Next
                ' Only the scheme given by SchemeID is changed in this branch.
                MessageBox.Show("Your settings was used.", "Info", MessageBoxButton.OK, MessageBoxImage.Information)
            Else
                ' In "All" mode the rows are not tied to one scheme. The user picks the target
                ' schemes in this dialog, and nothing is written unless it reports isApply.
                Dim my_win As New win_GeologicalScheme_EditVisual_Mustiple
                my_win.ShowDialog()
                If my_win.isApply Then
                    'Apply!
                    For I = 0 To my_win.mySchemesList.CheckedItems.Count - 1
                        Dim cSchemeItem As win_GeologicalScheme_EditVisual_Mustiple.Schemes = DirectCast(my_win.mySchemesList.CheckedItems(I), win_GeologicalScheme_EditVisual_Mustiple.Schemes)
                        For J = 0 To My.Application.GeologicalSchemes_Items.Count - 1
                            ' Every item of each checked scheme is matched by GeoID against the
                            ' rows, as in the single-scheme branch above.
                            If My.Application.GeologicalSchemes_Items(J).GroupID = cSchemeItem.SchemeID Then
                                'Apply properties to Items
                                For Jj = 0 To Items.Count - 1
                                    If Items(Jj).GeoID = My.Application.GeologicalSchemes_Items(J).GeoID Then
                                        My.Application.GeologicalSchemes_Items(J).BackgroundColor = Items(Jj).BackgroundColor
                                        My.Application.GeologicalSchemes_Items(J).ForegroundColor = Items(Jj).ForegroundColor
                                        My.Application.GeologicalSchemes_Items(J).HatchFile = Items(Jj).HatchFile
                                        My.Application.GeologicalSchemes_Items(J).HatchRotation = Items(Jj).HatchRotation
                                        My.Application.GeologicalSchemes_Items(J).HatchStyle = Items(Jj).HatchStyle
                                        Exit For
                                    End If
                                Next

                            End If
                        Next
                    Next
                    MessageBox.Show("Your settings was used for multiple selected geology schemes.", "Info", MessageBoxButton.OK, MessageBoxImage.Information)

                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Try
            ' Export works from the rows shown, so an empty list is refused before the dialog
            ' opens.
            If Me.myList.Items.Count > 0 Then
                Dim dlg As New SaveFileDialog
                'You should indicate the file filter string. Each filter consists of the filter description, a ASCII vertical bar, a filter pattern, and another vertical bar.
                'Other filters are separated by the vertical bar. Example: "Access DB|*.mdb|Excel DB|*.xls|Text file|.txt".
                'If the FilterIndex property value is out of range, the file dialog uses the first filter in the list.
                dlg.Filter = "" 'You can always empty filter

                'The output file name extension can be automatically appended to the file name.
                'When you save a file name with no extension specified, the dialog automatically appends an extension to your file name. 
                'This extension is set by the extension of the selected filter, or you can specify the DefaultExt property value.
                dlg.DefaultExt = ".xml" 'Automatic extension for select or saving the output file.

                dlg.CheckPathExists = True 'The dialog checks that the specified path exists.
                dlg.FileName = "GeoScheme_Properties"

                'You can indicate the file dialog title. If you do not indicate the title, then default title is used.
                dlg.Title = "Export Geological Scheme Properties"

                'You can display the message box prompt in case of exiting the same file using the OverwritePrompt property values set to True. 
                'If the user replies Yes, the file contents are replaced; otherwise nothing happens.
                dlg.OverwritePrompt = True

                dlg.Filter = "Geological Scheme Properties (.xml)|*.xml"
                If dlg.ShowDialog = True Then
                    If File.Exists(dlg.FileName) Then File.Delete(dlg.FileName)
                    ' Only GeoID and the visual settings are exported. Name, description and depth
                    ' range are not, so a file can be applied to any scheme that uses the same
                    ' GeoIDs.
                    Dim nList As New List(Of GeoSettings)
                    For I = 0 To Me.myList.Items.Count - 1
                        Dim cItem As myDataClass.GeologicalScheme_Item = DirectCast(Me.myList.Items(I), myDataClass.GeologicalScheme_Item)
                        Dim nGEos As New GeoSettings
                        nGEos.GeoID = cItem.GeoID
                        nGEos.HatchStyle = cItem.HatchStyle
                        nGEos.HatchFile = cItem.HatchFile
                        nGEos.ForeColor = cItem.ForegroundColor
                        nGEos.BackColor = cItem.BackgroundColor
                        nGEos.HatchRotation = cItem.HatchRotation
                        nList.Add(nGEos)
                    Next
                    If Items.Count > 0 Then
                        Dim writer As New StreamWriter(dlg.FileName)
                        ' The serializer type must match the one used in Button3_Click (List(Of
                        ' GeoSettings)), or the import cannot read the file.
                        Dim x As New XmlSerializer(nList.GetType())
                        x.Serialize(writer, nList)
                        writer.Close()
                    End If
                End If
            Else
                MessageBox.Show("No data in application.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
           
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Try
            ' Import needs rows to match against, so an empty list is refused before any file is
            ' opened.
            If Me.myList.Items.Count > 0 Then
                Dim dlg As New OpenFileDialog
                'You should indicate the file filter string. Each filter consists of the filter description, a ASCII vertical bar, a filter pattern, and another vertical bar.
                'Other filters are separated by the vertical bar. Example: "Access DB|*.mdb|Excel DB|*.xls|Text file|.txt".
                'If the FilterIndex property value is out of range, the file dialog uses the first filter in the list.
                dlg.Filter = "" 'You can always empty filter

                'The file name extension can be automatically appended to the file name.
                'When you select a file name with no extension specified, the dialog automatically appends an extension to your file name. 
                'This extension is set by the extension of the selected filter, or you can specify the DefaultExt property value.
                dlg.DefaultExt = ".xml" 'Automatic extension for select or saving the output file.

                dlg.CheckPathExists = True 'The dialog checks that the specified path exists.
                dlg.FileName = "GeoScheme_Properties"

                'You can indicate the file dialog title. If you do not indicate the title, then default title is used.
                dlg.Title = "Import Geological Scheme Properties"


                dlg.Filter = "Geological Scheme Properties (.xml)|*.xml"
                If dlg.ShowDialog = True Then
                    If File.Exists(dlg.FileName) Then
                        Dim nList As New List(Of GeoSettings)
                        Using reader As New StreamReader(dlg.FileName)
                        Dim x As New XmlSerializer(nList.GetType())
                        ' A file that is not a serialized List(Of GeoSettings) makes Deserialize
                        ' throw, and the outer Catch shows the message.
                        nList = DirectCast(x.Deserialize(reader), List(Of GeoSettings))
                        End Using
                        If IsNothing(nList) = False Then
                            If nList.Count > 0 Then
                                ' Imported values only change the rows in this dialog; the scheme
                                ' data is written only when Apply (Button1) runs.
                                For I = 0 To Me.myList.Items.Count - 1
                                    Dim cItem As myDataClass.GeologicalScheme_Item = DirectCast(Me.myList.Items(I), myDataClass.GeologicalScheme_Item)
                                    ' There is no Exit For here, so if the file lists a GeoID
                                    ' twice, the last entry wins. GeoIDs in the file that have no
                                    ' row are ignored.
                                    For J = 0 To nList.Count - 1
                                        If cItem.GeoID = nList(J).GeoID Then
                                            cItem.HatchFile = nList(J).HatchFile
                                            cItem.HatchRotation = nList(J).HatchRotation
                                            cItem.HatchStyle = nList(J).HatchStyle
                                            cItem.BackgroundColor = nList(J).BackColor
                                            cItem.ForegroundColor = nList(J).ForeColor
                                        End If
                                    Next
                                Next
                                ' Clearing ItemsSource and setting it again makes the ListView
                                ' rebuild its rows, so the new colours and hatch show.
                                Me.myList.ItemsSource = Nothing
                                Me.myList.ItemsSource = Items
                            End If
                        End If
                    End If
                End If
            Else
                MessageBox.Show("No data in application.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button4_Click(sender As Object, e As RoutedEventArgs) Handles Button4.Click
        Me.Close()
    End Sub
     
    <Serializable()>
    Public Class GeoSettings
        Private m_GeoID As String
        Public Property GeoID As String
            Get
                Return Me.m_GeoID
            End Get
            Set(value As String)
                Me.m_GeoID = value
            End Set
        End Property

        Private m_HatchStyle As String
        Public Property HatchStyle As String
            Get
                Return Me.m_HatchStyle
            End Get
            Set(value As String)
                Me.m_HatchStyle = value
            End Set
        End Property

        Private m_HatchFile As String
        Public Property HatchFile As String
            Get
                Return Me.m_HatchFile
            End Get
            Set(value As String)
                Me.m_HatchFile = value
            End Set
        End Property

        ''' <summary>
        ''' Colours are kept as the same strings the scheme items hold, with no parsing on either
        ''' side.
        ''' </summary>
        Private m_ForeColor As String
        Public Property ForeColor As String
            Get
                Return Me.m_ForeColor
            End Get
            Set(value As String)
                Me.m_ForeColor = value
            End Set
        End Property

        Private m_BackColor As String
        Public Property BackColor As String
            Get
                Return Me.m_BackColor
            End Get
            Set(value As String)
                Me.m_BackColor = value
            End Set
        End Property

        Private m_HatchRotation As Integer
        Public Property HatchRotation As Integer
            Get
                Return Me.m_HatchRotation
            End Get
            Set(value As Integer)
                Me.m_HatchRotation = value
            End Set
        End Property
    End Class

End Class
