' Dialog that collects paper size, orientation, resolution, colours, border width, header and
' footer options and a depth well, then builds a plot area and opens it as a docked document in
' the main window. On load it fills the size, DPI and well combo boxes, and GetSizes writes the
' width and height in centimetres for the chosen size and orientation. GetSizes runs again
' whenever the size or orientation changes. The create button branches on Tag: an empty Tag builds
' a c_Plotter_Area whose maximum depth comes from the chosen well, and otherwise a
' c_2DPlotter_Area is built with no depth. Escape or Button1 closes the dialog without creating
' anything.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Media

Public Class win_Plotter_AddNew


    ''' <summary>
    ''' Paper pixel size is centimetres divided by 2.54, giving inches, times the selected DPI. For
    ''' example, A4 portrait at 96 DPI gives 21 / 2.54 × 96 ≈ 793.7 px wide and 29.7 / 2.54 × 96 ≈
    ''' 1122.5 px high. The text box and combo box strings are converted to numbers implicitly, so
    ''' non-numeric width or height text raises an exception, and this handler has no Try block.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        If Me.Tag = "" Then

            Dim _Layout = New c_Plotter_Area
            _Layout.Plot_Paper.Width = (txt_Width.Text / 2.54) * cb_DPI.SelectedItem
            _Layout.Plot_Paper.Height = (txt_Heigth.Text / 2.54) * cb_DPI.SelectedItem
            _Layout.Plot_Paper.Background = New SolidColorBrush(clr_PaperColor.SelectedColor)
            _Layout.Plot_Paper.BorderBrush = New SolidColorBrush(clr_BorderColor.SelectedColor)
            _Layout.Plot_Paper.BorderThickness = New Thickness(CDbl(Me.Paper_BorderWidth.Value))
            ' The entered centimetre values and the DPI text are kept on the layout as well,
            ' separate from the pixel size already applied to the paper.
            _Layout.PlotHeight = txt_Heigth.Text
            _Layout.PlotWidth = txt_Width.Text
            _Layout.PlotDPI = cb_DPI.SelectedItem.ToString
            If cb_IncludeHeader.IsChecked = False Then
                _Layout.Plot_Header.Visibility = Visibility.Collapsed
            End If
            If cb_IncludeFooter.IsChecked = False Then
                _Layout.Plot_Footer.Visibility = Visibility.Collapsed
            End If
            ' The chosen well name is matched against the application's well list, and the first
            ' match supplies MaxDepth. With no selection, an error is shown and the handler
            ' returns before any document is made, so the dialog stays open for correction.
            If (cb_DepthItem.SelectedIndex >= 0) Then
                For index = 0 To My.Application.WellsList.Count - 1
                    If My.Application.WellsList(index).Name = cb_DepthItem.SelectedItem Then
                        _Layout.MaxDepth = My.Application.WellsList(index).Depth
                        Exit For
                    End If
                Next
            Else
                MessageBox.Show("Define maximal plot depth by selected well in combobox.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            End If
            ' The document's Tag holds the layout type name, and the document is shown in the main
            ' window's dock panel and then focused.
            Dim PlotContent As New AvalonDock.DocumentContent
            PlotContent.Title = "Plot"
            PlotContent.Tag = "c_Plotter_Area"
            PlotContent.Content = _Layout
            Dim MainCode = CType(Application.Current.MainWindow, MainWindow)
            PlotContent.Show(MainCode.myDockPanel)
            PlotContent.Focus()
            ' One main window handler is attached to closing, activation change, initialization
            ' and loading, so the main window reacts to each of these events for this document.
            AddHandler PlotContent.Closed, AddressOf CType(Application.Current.MainWindow, MainWindow).myDockPanel_ActiveDocumentChanged
            AddHandler PlotContent.IsActiveDocumentChanged, AddressOf CType(Application.Current.MainWindow, MainWindow).myDockPanel_ActiveDocumentChanged
            AddHandler PlotContent.Initialized, AddressOf CType(Application.Current.MainWindow, MainWindow).myDockPanel_ActiveDocumentChanged
            AddHandler PlotContent.Loaded, AddressOf CType(Application.Current.MainWindow, MainWindow).myDockPanel_ActiveDocumentChanged
            ' The dialog closes only after the document has been shown and wired up.
            Me.Close()
        Else
            ' This branch repeats the paper, colour, border and header/footer setup of the first
            ' branch. It sets no maximum depth and does not require a well selection.
            Dim _Layout = New c_2DPlotter_Area
            _Layout.Plot_Paper.Width = (txt_Width.Text / 2.54) * cb_DPI.SelectedItem
            _Layout.Plot_Paper.Height = (txt_Heigth.Text / 2.54) * cb_DPI.SelectedItem
            _Layout.Plot_Paper.Background = New SolidColorBrush(clr_PaperColor.SelectedColor)
            _Layout.Plot_Paper.BorderBrush = New SolidColorBrush(clr_BorderColor.SelectedColor)
            _Layout.Plot_Paper.BorderThickness = New Thickness(CDbl(Me.Paper_BorderWidth.Value))
            _Layout.PlotHeight = txt_Heigth.Text
            _Layout.PlotWidth = txt_Width.Text
            _Layout.PlotDPI = cb_DPI.SelectedItem.ToString
            If cb_IncludeHeader.IsChecked = False Then
                _Layout.Plot_Header.Visibility = Visibility.Collapsed
            End If
            If cb_IncludeFooter.IsChecked = False Then
                _Layout.Plot_Footer.Visibility = Visibility.Collapsed
            End If
            rb_Landscape.IsChecked = True
            rb_Portrait.IsChecked = False
            Dim PlotContent As New AvalonDock.DocumentContent
            PlotContent.Title = "2D Plot"
            PlotContent.Tag = "c_2DPlotter_Area"
            PlotContent.Content = _Layout
            Dim MainCode = CType(Application.Current.MainWindow, MainWindow)
            PlotContent.Show(MainCode.myDockPanel)
            PlotContent.Focus()
            AddHandler PlotContent.Closed, AddressOf CType(Application.Current.MainWindow, MainWindow).myDockPanel_ActiveDocumentChanged
            AddHandler PlotContent.IsActiveDocumentChanged, AddressOf CType(Application.Current.MainWindow, MainWindow).myDockPanel_ActiveDocumentChanged
            AddHandler PlotContent.Initialized, AddressOf CType(Application.Current.MainWindow, MainWindow).myDockPanel_ActiveDocumentChanged
            AddHandler PlotContent.Loaded, AddressOf CType(Application.Current.MainWindow, MainWindow).myDockPanel_ActiveDocumentChanged
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Escape dismisses the dialog without creating a plot.
    ''' </summary>
    Private Sub win_Plotter_AddNew_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Any exception while filling the lists is reported in a message box instead of escaping the
    ''' Loaded handler.
    ''' </summary>
    Private Sub win_Plotter_AddNew_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            Dim sizes As New List(Of String)
            sizes.Add("A5")
            sizes.Add("A4")
            sizes.Add("A3")
            sizes.Add("A2")
            sizes.Add("A1")
            sizes.Add("A0")
            sizes.Add("2A0")
            sizes.Add("4A0")
            Me.cb_Sizes.ItemsSource = sizes
            ' Index 1 selects A4. Changing the selection raises SelectionChanged, which already
            ' runs GetSizes, and the explicit call fills the width and height again.
            Me.cb_Sizes.SelectedIndex = 1
            GetSizes()
            ' Set Dpi for all of them
            Dim DPI As New List(Of String)

            DPI.Add("60")
            DPI.Add("75")
            DPI.Add("96")
            DPI.Add("120")
            DPI.Add("150")
            DPI.Add("200")
            DPI.Add("300")
            DPI.Add("400")
            DPI.Add("600")
            DPI.Add("800")
            Me.cb_DPI.ItemsSource = DPI
            ' Index 2 makes 96 DPI the default.
            Me.cb_DPI.SelectedIndex = 2
            Dim wells_depth As New List(Of String)
            ' Only wells with a positive depth are offered, so a well chosen later always gives a
            ' positive MaxDepth.
            For index = 0 To My.Application.WellsList.Count - 1
                If My.Application.WellsList(index).Depth > 0 Then
                    wells_depth.Add(My.Application.WellsList(index).Name)
                End If
            Next
            Me.cb_DepthItem.ItemsSource = wells_depth
            If Not IsNothing(Me.cb_DepthItem.ItemsSource) Then
                cb_DepthItem.SelectedIndex = 0
            End If
            ' A "2D" tag defaults to landscape. Checking rb_Landscape raises its Checked event,
            ' which reruns GetSizes and swaps the width and height shown.
            If Me.Tag = "2D" Then
                rb_Landscape.IsChecked = True
                rb_Portrait.IsChecked = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the width and height text boxes with ISO A-series sizes in centimetres. Portrait is
    ''' used unless rb_Landscape is checked, and landscape swaps the two values, so A4 is 21 × 29.7
    ''' in portrait and 29.7 × 21 in landscape. The ItemsSource check skips the work when the event
    ''' fires before the size list is assigned.
    ''' </summary>
    Sub GetSizes() Handles cb_Sizes.SelectionChanged, rb_Landscape.Checked, rb_Landscape.Unchecked, rb_Portrait.Unchecked, rb_Portrait.Checked
        Try
            If Not IsNothing(Me.cb_Sizes.ItemsSource) Then
                Select Case Me.cb_Sizes.SelectedItem.ToString
                    Case "4A0"
                        If Me.rb_Landscape.IsChecked = False Then
                            Me.txt_Width.Text = 168.2
                            Me.txt_Heigth.Text = 237.8
                        Else
                            Me.txt_Width.Text = 237.8
                            Me.txt_Heigth.Text = 168.2
                        End If

                    Case "2A0"
                        If Me.rb_Landscape.IsChecked = False Then
                            Me.txt_Width.Text = 118.9
                            Me.txt_Heigth.Text = 168.2
                        Else
                            Me.txt_Width.Text = 168.2
                            Me.txt_Heigth.Text = 118.9
                        End If

                    Case "A0"
                        If Me.rb_Landscape.IsChecked = False Then
                            Me.txt_Width.Text = 84.1
                            Me.txt_Heigth.Text = 118.9
                        Else
                            Me.txt_Width.Text = 118.9
                            Me.txt_Heigth.Text = 84.1
                        End If

                    Case "A1"
                        If Me.rb_Landscape.IsChecked = False Then
                            Me.txt_Width.Text = 59.4
                            Me.txt_Heigth.Text = 84.1
                        Else
                            Me.txt_Width.Text = 84.1
                            Me.txt_Heigth.Text = 59.4
                        End If
                    Case "A2"
                        If Me.rb_Landscape.IsChecked = False Then
                            Me.txt_Width.Text = 42
                            Me.txt_Heigth.Text = 59.4
                        Else
                            Me.txt_Width.Text = 59.4
                            Me.txt_Heigth.Text = 42
                        End If
                    Case "A3"
                        If Me.rb_Landscape.IsChecked = False Then
                            Me.txt_Width.Text = 29.7
                            Me.txt_Heigth.Text = 42
                        Else
                            Me.txt_Width.Text = 42
                            Me.txt_Heigth.Text = 29.7
                        End If
                    Case "A4"
                        If Me.rb_Landscape.IsChecked = False Then
                            Me.txt_Width.Text = 21
                            Me.txt_Heigth.Text = 29.7
                        Else
                            Me.txt_Width.Text = 29.7
                            Me.txt_Heigth.Text = 21
                        End If
                    Case "A5"
                        If Me.rb_Landscape.IsChecked = False Then
                            Me.txt_Width.Text = 14.8
                            Me.txt_Heigth.Text = 21
                        Else
                            Me.txt_Width.Text = 21
                            Me.txt_Heigth.Text = 14.8
                        End If

                End Select
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Cancel closes the dialog without creating a plot.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub


End Class
