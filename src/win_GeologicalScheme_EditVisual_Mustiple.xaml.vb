' Loaded builds one Schemes entry for each geological scheme, pairing its ID with a label, and
' binds the list to mySchemesList. Apply sets isApply before closing, while Cancel and Escape
' close with it False. The ID rides along in each entry so checked items can be matched back to
' their schemes.
Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Lets the user check the geological schemes that win_GeologicalScheme_EditVisualProperties
''' applies its rows to in "All" mode. The caller reads mySchemesList.CheckedItems when isApply is
''' True.
''' </summary>
Partial Public Class win_GeologicalScheme_EditVisual_Mustiple

    Public isApply As Boolean = False

    Private Sub win_GeologicalScheme_EditVisual_Mustiple_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ' Every scheme of every well is listed, with its well's name in front.
            Dim nList As New List(Of Schemes)
            For I = 0 To My.Application.GeologicalSchemes_List.Count - 1
                ' Stays empty when no well's ID matches the scheme's WellID, so that label starts
                ' with " - ".
                Dim WellName As String = ""
                For J = 0 To My.Application.WellsList.Count - 1
                    If My.Application.WellsList(J).ID = My.Application.GeologicalSchemes_List(I).WellID Then
                        WellName = My.Application.WellsList(J).Name
                        ' The first well with a matching ID names the scheme.
                        Exit For
                    End If
                Next
                ' For example, scheme "Layer A" of well "Well 1" is listed as "Well 1 - Layer A".
                nList.Add(New Schemes(My.Application.GeologicalSchemes_List(I).ID, WellName & " - " & My.Application.GeologicalSchemes_List(I).Name))
            Next
            Me.mySchemesList.ItemsSource = nList
        Catch ex As Exception
            ' An error before the binding leaves the list with no items.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        isApply = True
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub win_GeologicalScheme_EditVisual_Mustiple_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Holds a scheme's ID next to its label; only the label is displayed.
    ''' </summary>
    Public Class Schemes
        Private m_SchemeID As String
        Public Property SchemeID As String
            Get
                Return Me.m_SchemeID
            End Get
            Set(value As String)
                Me.m_SchemeID = value
            End Set
        End Property

        Private m_Name As String
        Public Property Name As String
            Get
                Return Me.m_Name
            End Get
            Set(value As String)
                Me.m_Name = value
            End Set
        End Property

        Sub New(ByVal SchemeID As String, ByVal Name As String)
            Me.m_SchemeID = SchemeID
            Me.m_Name = Name
        End Sub

        ''' <summary>
        ''' The check list shows each item by its text.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.m_Name
        End Function
    End Class

End Class
