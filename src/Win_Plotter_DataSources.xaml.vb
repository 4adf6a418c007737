' Builds a WPF window from its XAML, closes it on Escape, and nests a class pairing any object
' with a type label.
Imports System.Windows
Imports OxyPlot
Imports OxyPlot.Series
Imports OxyPlot.Wpf
Imports OxyPlot.Data
Imports System.Windows.Controls.Primitives
''' <summary>
''' Interaction logic for Win_Plotter_DataSources.xaml
''' </summary>
Partial Public Class Win_Plotter_DataSources

    Public Sub New()

        InitializeComponent()
    End Sub

    Private Sub Win_Plotter_DataSources_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown

        If e.Key = Input.Key.Escape Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Pairs any object with a type string, set by the constructor or later through the public
    ''' properties.
    ''' </summary>
    Public Class PlotterItems


        Public Property Item As Object
        Public Property Type As String

        ''' <summary>
        ''' Always returns Nothing, so anything bound to it shows no image.
        ''' </summary>
        Public ReadOnly Property Image As System.Windows.Controls.Image
            Get
                Return Nothing
            End Get
        End Property

        Public Sub New(ByVal Item As Object, ByVal Type As String)

            Me.Item = Item
            Me.Type = Type
        End Sub
    End Class
End Class
