' Lets the user create or edit one well record in the application-wide WellsList. When the control
' loads, a WellItem left as Nothing selects add mode; otherwise it selects update mode, shows the
' matching button and fills the text boxes from that record. Update copies the box texts onto the
' list entry with the same ID. Add parses the numbers into a new item, appends it, and refreshes
' the list view shown in the main window's document area. Both paths then close the Window that
' directly hosts this control.
Imports System.Windows
Imports System.Windows.Controls

''' <summary>
''' Interaction logic for c_WellItem.xaml
''' </summary>
Public Class c_WellItem
    ''' <summary>
    ''' Assign this before the Loaded event fires for the control to open in update mode.
    ''' </summary>
    Public WellItem As myDataClass.Well_Item

    Private Sub c_WellItem_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        Try
            If IsNothing(WellItem) Then
                btn_AddNew.Visibility = Visibility.Visible
                btn_Update.Visibility = Visibility.Collapsed
            Else
                btn_AddNew.Visibility = Visibility.Collapsed
                btn_Update.Visibility = Visibility.Visible
                txt_Depth.Text = WellItem.Depth
                txt_Description.Text = WellItem.Description
                txt_Lat.Text = WellItem.Lat
                txt_Lon.Text = WellItem.Lon
                txt_Name.Text = WellItem.Name
                txt_X.Text = WellItem.X
                txt_Y.Text = WellItem.Y
                txt_Z.Text = WellItem.Z
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub btn_Update_Click(sender As Object, e As RoutedEventArgs) Handles btn_Update.Click
        Try
            For i = 0 To My.Application.WellsList.Count - 1
                ' Only the first entry whose ID matches is changed, because of Exit For. If no
                ' entry matches, nothing is changed but the window still closes.
                If My.Application.WellsList(i).ID = WellItem.ID Then
                    ' If any of these assignments throws, the catch shows the message and the
                    ' window stays open. Fields assigned before the failing one stay changed.
                    My.Application.WellsList(i).Depth = txt_Depth.Text
                    My.Application.WellsList(i).Description = txt_Description.Text
                    My.Application.WellsList(i).Lat = txt_Lat.Text
                    My.Application.WellsList(i).Lon = txt_Lon.Text
                    My.Application.WellsList(i).Name = txt_Name.Text
                    My.Application.WellsList(i).X = txt_X.Text
                    My.Application.WellsList(i).Y = txt_Y.Text
                    My.Application.WellsList(i).Z = txt_Z.Text
                    Exit For
                End If
            Next i

            Dim WndParent = DirectCast(Me.Parent, Window)
            WndParent.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub btn_AddNew_Click(sender As Object, e As RoutedEventArgs) Handles btn_AddNew.Click
        Try
            Dim wndParent As Window
            Dim mc As c_WellsList
            Dim uc As MainWindow
            Dim frm As String
            frm = txt_Name.Text

            If frm = "" Then
                MessageBox.Show("Name of Well is required parameter.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Return
            End If
            Dim tempDepth As Double
            Dim tempDescr As String, tempX As Double, tempY As Double, tempZ As Double, tempLat As Double, tempLon As Double
            tempDescr = txt_Description.Text()
            ' A failed TryParse leaves its variable at 0. A blank or non-numeric box, such as
            ' Depth "abc", therefore stores 0 rather than raising an error.
            Double.TryParse(txt_Depth.Text, tempDepth)
            Double.TryParse(txt_X.Text, tempX)
            Double.TryParse(txt_Y.Text, tempY)
            Double.TryParse(txt_Z.Text, tempZ)
            Double.TryParse(txt_Lat.Text, tempLat)
            Double.TryParse(txt_Lon.Text, tempLon)

            Dim tmp As New myDataClass.Well_Item(frm, tempDescr, tempDepth, tempX, tempY, tempZ, tempLat, tempLon, False)
            My.Application.WellsList.Add(tmp)

            ' This expects wndDocuments to currently hold a c_WellsList. Otherwise the cast throws
            ' after the item was already added, and the window stays open.
            uc = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)
            mc = DirectCast(DirectCast(uc.wndDocuments, ContentControl).Content, c_WellsList)
            mc.WellsList_Refresh()

            ' The cast requires this control to be the direct content of a Window.
            wndParent = DirectCast(Me.Parent, Window)
            wndParent.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
