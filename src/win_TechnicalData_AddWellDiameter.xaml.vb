Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Dialog for one well or casing diameter record. win_TechnicalScheme_Edit fills the text boxes
''' and Hatch.Geology before ShowDialog when it edits a row, and reads them back when IsAdd is True.
''' </summary>
Public Class win_TechnicalData_AddWellDiameter
    ''' <summary>
    ''' Stays False on Cancel, Escape or the window's close box; only OK with numeric values sets it.
    ''' </summary>
    Public IsAdd As Boolean = False

    Public Sub New()
        InitializeComponent()
        ' A new record starts with the diameter hatch defaults. When a row is edited the caller
        ' replaces this item with one holding the row's hatch settings.
        Dim defaultDiameter As New myDataClass.Technical_WellDiameter(0, 0, 0)
        Hatch.Geology = New myDataClass.GeologicalScheme_Item("LL", "LL", 0, 0, Nothing, Nothing, Nothing, Nothing)
        Hatch.Geology.BackgroundColor = defaultDiameter.BackgroundColor
        Hatch.Geology.ForegroundColor = defaultDiameter.ForegroundColor
        Hatch.Geology.HatchFile = defaultDiameter.HatchFile
        Hatch.Geology.HatchRotation = defaultDiameter.HatchRotation
        Hatch.Geology.HatchStyle = defaultDiameter.HatchStyle
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' The caller converts the three text boxes with CDec, so all of them must be numeric before
        ' IsAdd is set.
        If IsNumeric(txt_From.Text) And IsNumeric(txt_To.Text) And IsNumeric(txt_Diameter.Text) Then
            IsAdd = True
            Me.Close()
        Else
            MessageBox.Show("Set values of depth from, depth to and diameter.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
        End If
    End Sub

    Private Sub win_TechnicalData_AddWellDiameter_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub Hatch_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles Hatch.MouseUp
        Try
            Dim myWin As New win_GeologicalScheme_EditHatch
            Dim myItem As myDataClass.GeologicalScheme_Item = Hatch.Geology
            ' The editor works on a separate copy, so cancelling it leaves the preview unchanged.
            myWin.myHatch.Geology = New myDataClass.GeologicalScheme_Item(myItem.WellID, myItem.GroupID, myItem._From, myItem._To, myItem.GeoID, myItem.Name, myItem.Description, myItem.Comment)
            myWin.myHatch.Geology.BackgroundColor = myItem.BackgroundColor
            myWin.myHatch.Geology.ForegroundColor = myItem.ForegroundColor
            myWin.myHatch.Geology.HatchFile = myItem.HatchFile
            myWin.myHatch.Geology.HatchRotation = myItem.HatchRotation
            myWin.myHatch.Geology.HatchStyle = myItem.HatchStyle
            myWin.ShowDialog()

            If myWin.IsApply Then
                myItem.BackgroundColor = myWin.myHatch.Geology.BackgroundColor
                myItem.ForegroundColor = myWin.myHatch.Geology.ForegroundColor
                myItem.HatchFile = myWin.myHatch.Geology.HatchFile
                myItem.HatchRotation = myWin.myHatch.Geology.HatchRotation
                myItem.HatchStyle = myWin.myHatch.Geology.HatchStyle
                Hatch.RedrawHatch()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
