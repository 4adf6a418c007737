' Lets the user build a list of colours for a heat-map palette. Colours picked in ColorCanvas are
' added to the list, or the list can be cleared, and Zmenena records which button closed the
' window. Escape closes the window without touching Zmenena.
Imports System.Windows

Public Class win_HeatMap_Palete
    Public PaletteColors As New List(Of myColors)
    ''' <summary>
    ''' True only after Button4; stays False after Button3, Escape or an unchanged window.
    ''' </summary>
    Public Zmenena As Boolean = False


#Region "Events"
    Private Sub win_HeatMap_Palete_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then Me.Close()
    End Sub


    Private Sub win_HeatMap_Palete_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded


        myList.ItemsSource = PaletteColors

    End Sub

#End Region

#Region "Buttons"
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click

        PaletteColors.Add(New myColors(ColorCanvas.SelectedColor))
        ' List(Of T) raises no change notifications, so detaching and reattaching ItemsSource
        ' forces myList to redraw.
        myList.ItemsSource = Nothing
        myList.ItemsSource = PaletteColors


    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click


        PaletteColors.Clear()
        myList.ItemsSource = Nothing
        myList.ItemsSource = PaletteColors

    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Zmenena = False
        Me.Close()
    End Sub

    Private Sub Button4_Click(sender As Object, e As RoutedEventArgs) Handles Button4.Click
        Zmenena = True
        Me.Close()
    End Sub
#End Region

#Region "My Classes"

    ''' <summary>
    ''' Wraps a colour in a property, because WPF bindings can target properties but not fields.
    ''' </summary>
    Public Class myColors

        Private m_CLR As Media.Color
        Property Clr As Media.Color

            Get
                Return m_CLR
            End Get

            Set(ByVal Value As Media.Color)
                m_CLR = Value
            End Set

        End Property

        Sub New(Color As Media.Color)

            m_CLR = Color

        End Sub
    End Class

#End Region
End Class
