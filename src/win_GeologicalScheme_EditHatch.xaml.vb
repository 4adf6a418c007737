' Edits the hatch settings of the Geology object behind the myHatch control, which are its colors,
' its rotation and either a standard pattern or a custom image file, and shows a live preview. On
' load it lists the files in the Hatch\Hprw folder under the application directory, sorted by
' name, binds them to myList, and copies the current settings into the controls. RegrawSample
' writes the controls back into Geology and calls RedrawHatch. List selection, picking a file and
' clearing the custom path all go through it, so Geology is changed while editing, before any
' button is pressed. IsApply becomes True only when Button1 closes the window.
Imports System.IO

Public Class win_GeologicalScheme_EditHatch
    ''' <summary>
    ''' Item type bound to myList. FileName is the bare file name that is compared with HatchStyle,
    ''' and FileDir holds the full path built from the Hprw folder.
    ''' </summary>
    Public Class CustomFiles
        Private m_FileName As String
        Private m_FileDir As String

        Public Property FileName() As String
            Get
                Return m_FileName
            End Get
            Set(ByVal value As String)
                m_FileName = value
            End Set
        End Property
        Public Property FileDir() As String
            Get
                Return m_FileDir
            End Get
            Set(ByVal value As String)
                m_FileDir = value
            End Set
        End Property

        Public Sub New(ByVal FileName As String, ByVal FileDir As String)
            Me.m_FileDir = FileDir
            Me.m_FileName = FileName
        End Sub
    End Class
    ''' <summary>
    ''' Stays False when the window closes through Escape or Button2.
    ''' </summary>
    Public IsApply As Boolean = False
    Private Sub win_GeologicalScheme_EditHatch_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub
    Private Sub win_GeologicalScheme_EditHatch_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            Me.Cursor = System.Windows.Input.Cursors.Wait
            ' If the folder is missing, GetFiles throws. The Catch below then resets the cursor
            ' and shows the message, and none of the current settings are loaded into the
            ' controls.
            Dim d1 As New System.IO.DirectoryInfo(My.Application.Info.DirectoryPath & "\Hatch\Hprw")
            Dim d1files() As System.IO.FileInfo
            d1files = d1.GetFiles()
            Dim d2 As New List(Of String)
            For Each file In d1files
                d2.Add(file.Name)
            Next
            ' d3 is built from this sorted list, so myList shows the patterns alphabetically.
            d2.Sort()


            Dim d3 As New List(Of CustomFiles)

            For i = 0 To d2.Count - 1
                d3.Add(New CustomFiles(d2(i), My.Application.Info.DirectoryPath & "\Hatch\Hprw\" & d2(i)))
            Next
            Me.myList.ItemsSource = d3
            Me.Cursor = System.Windows.Input.Cursors.Arrow

            ' The colors are stored as strings in the same form that Color.ToString produces in
            ' RegrawSample, so a value written there converts back here.
            Me.cnv_Foreground.SelectedColor = ColorConverter.ConvertFromString(Me.myHatch.Geology.ForegroundColor)
            Me.cnv_Background.SelectedColor = ColorConverter.ConvertFromString(Me.myHatch.Geology.BackgroundColor)
            Me.myRotation.Value = Convert.ToInt32(Me.myHatch.Geology.HatchRotation)
            ' A non-empty HatchFile means a custom image, so the Custom option is shown. Otherwise
            ' the item whose FileName equals HatchStyle is selected. If no item matches, nothing
            ' is selected.
            If Me.myHatch.Geology.HatchFile <> "" Then
                txt_Custom.Text = Me.myHatch.Geology.HatchFile
                rb_Stadnard.IsChecked = False
                rb_Custom.IsChecked = True
            Else
                rb_Stadnard.IsChecked = True
                rb_Custom.IsChecked = False

                For i = 0 To d3.Count - 1
                    If d3(i).FileName = Me.myHatch.Geology.HatchStyle Then
                        ' Setting SelectedIndex raises SelectionChanged, which already runs
                        ' RegrawSample before the explicit redraw below.
                        myList.SelectedIndex = i
                    End If
                Next
            End If


            ' Redraws even when no selection change fired, for example for a custom file or an
            ' unmatched style.
            Me.myHatch.RedrawHatch()

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub myList_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles myList.SelectionChanged
        RegrawSample()
    End Sub
    ''' <summary>
    ''' Does nothing until myList exists and either a pattern is selected or a custom path has been
    ''' entered.
    ''' </summary>
    Sub RegrawSample()
        Try
            If Not IsNothing(Me.myList) Then
                If Not IsNothing(Me.myList.SelectedItem) OrElse Me.txt_Custom.Text <> "" Then
                    ' selItem can be Nothing when only a custom path is set. The condition below
                    ' reads selItem.FileName only when txt_Custom is empty, where the check above
                    ' guarantees a selection, or when selItem is set.
                    Dim selItem = CType(Me.myList.SelectedItem, CustomFiles)

                    Me.myHatch.Geology.BackgroundColor = Me.cnv_Background.SelectedColor.ToString
                    Me.myHatch.Geology.ForegroundColor = Me.cnv_Foreground.SelectedColor.ToString
                    Me.myHatch.Geology.HatchRotation = Me.myRotation.Value
                    ' A custom path takes precedence over the list selection unless the standard
                    ' option is chosen and a pattern is selected. HatchStyle and
                    ' HatchFile are kept exclusive: one is set and the other cleared.
                    If txt_Custom.Text = "" OrElse (Me.rb_Stadnard.IsChecked.GetValueOrDefault() AndAlso Not IsNothing(selItem)) Then
                        Me.myHatch.Geology.HatchStyle = selItem.FileName
                        Me.myHatch.Geology.HatchFile = Nothing
                    Else
                        Me.myHatch.Geology.HatchStyle = Nothing
                        Me.myHatch.Geology.HatchFile = txt_Custom.Text
                    End If


                    Me.myHatch.RedrawHatch()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.IsApply = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub rb_Stadnard_Checked(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles rb_Stadnard.Checked
        ' Checked can fire while the XAML is still loading, before these elements are assigned, so
        ' the visibility switch is skipped then.
        If Not IsNothing(Me.stck_Custom) And Not IsNothing(Me.myList) Then
            Me.stck_Custom.Visibility = Windows.Visibility.Collapsed
            Me.myList.Visibility = Windows.Visibility.Visible
        End If
    End Sub
    Private Sub rb_Custom_Checked(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles rb_Custom.Checked
        If Not IsNothing(Me.stck_Custom) And Not IsNothing(Me.myList) Then
            Me.stck_Custom.Visibility = Windows.Visibility.Visible
            Me.myList.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    Private Sub btn_Custom_Open_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Dim dlg As New Microsoft.Win32.OpenFileDialog()
        dlg.Filter = ""
        dlg.DefaultExt = ".txt"
        dlg.Filter = "Portable Network Graphic (*.png)|*.png|Bitmap Image (*.bmp)|*.bmp|Other documents (*.*)|*.*"
        dlg.Multiselect = False

        ' Assigning the Nullable result to a Boolean turns a cancelled dialog into False.
        Dim result As Boolean = dlg.ShowDialog()
        Try
            If result = True Then
                ' Only a path that exists is stored, and the preview is then redrawn with it as
                ' HatchFile.
                If System.IO.File.Exists(dlg.FileName) Then
                    Me.txt_Custom.Text = dlg.FileName
                    RegrawSample()
                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub btn_Custom_Clear_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Me.txt_Custom.Text = ""
        ' With the custom path gone, RegrawSample needs a list selection to draw anything, so the
        ' first pattern is chosen if none is selected. That selection change redraws once, and the
        ' call below redraws again.
        If myList.SelectedIndex < 0 Then
            myList.SelectedIndex = 0
        End If
        RegrawSample()
    End Sub
End Class
