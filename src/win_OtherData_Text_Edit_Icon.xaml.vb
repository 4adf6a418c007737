' A picker that returns an image path in SelectedImage. On load it lists every file in the Img
' folder beside the application, sorted by name, as CustomFiles items bound to the list. Accepting
' a list item stores that item's full path; the browse button stores any existing image file
' chosen in an open dialog. Escape or the close button leaves SelectedImage as it was.
Imports System.IO
Imports System.Windows
Imports System.Windows.Input
Imports Microsoft.Win32

Public Class win_OtherData_Text_Edit_Icon

    Public SelectedImage As String

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub win_OtherData_Text_Edit_Icon_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then Me.Close()
    End Sub

    Private Sub win_OtherData_Text_Edit_Icon_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            Me.Cursor = Cursors.Wait
            ' A missing Img folder makes GetFiles throw, which the catch reports, leaving the list
            ' empty.
            Dim dirInfo As New DirectoryInfo(My.Application.Info.DirectoryPath & "\Img")
            Dim theseFiles As FileInfo() = dirInfo.GetFiles()
            Dim FirstList As New List(Of String)
            For Each a In theseFiles
                FirstList.Add(a.Name)
            Next
            ' Names are sorted before the paths are built, so list order follows file names.
            FirstList.Sort() 'utriedim prvky v liste podla abecedy
            Dim SecondList As New List(Of CustomFiles)
            For i = 0 To FirstList.Count - 1
                ' The full path is rebuilt from the application folder and the name, and stored as
                ' FileDir.
                SecondList.Add(New CustomFiles(FirstList(i), My.Application.Info.DirectoryPath & "\Img\" & FirstList(i)))
            Next
            mylist.ItemsSource = SecondList
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        ' This sits outside the Try, so the wait cursor is reset even after an error.
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles button1.Click
        Me.Close()
    End Sub

    Private Sub button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles button2.Click
        Try
            ' SelectedIndex is -1 when nothing is selected, so the window stays open until an item
            ' is chosen.
            If mylist.SelectedIndex < 0 Then
                MessageBox.Show("Select any item from list.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Else
                Dim a As CustomFiles = mylist.SelectedItem
                SelectedImage = a.FileDir
                Me.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub button3_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles button3.Click
        Try
            Dim loadDlg As New OpenFileDialog
            loadDlg.Filter = ""
            loadDlg.DefaultExt = ".PNG"
            loadDlg.Filter = "Image Files(*.BMP;*.JPG;*.GIF;*.PNG)|*.BMP;*.JPG;*.GIF;*.PNG"
            loadDlg.Multiselect = False

            Dim resultLoad As Boolean = loadDlg.ShowDialog()
            If resultLoad = True Then
                Dim loadString As String = loadDlg.FileName
                ' The path is taken only if the file still exists; otherwise the window stays
                ' open.
                If System.IO.File.Exists(loadDlg.FileName) = True Then
                    SelectedImage = loadDlg.FileName
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' One list row: FileName holds the bare name and FileDir holds the full path. The constructor
    ''' takes the name first and the path second.
    ''' </summary>
    Public Class CustomFiles
        Private m_FileName As String
        Private m_FileDir As String

        Public Property FileName() As String
            Get
                Return Me.m_FileName
            End Get
            Set(value As String)
                Me.m_FileName = value
            End Set
        End Property
        Public Property FileDir() As String
            Get
                Return Me.m_FileDir
            End Get
            Set(value As String)
                Me.m_FileDir = value
            End Set
        End Property
        Public Sub New(ByVal FileName As String, ByVal FileDir As String)
            Me.m_FileDir = FileDir
            Me.m_FileName = FileName
        End Sub
    End Class
End Class
