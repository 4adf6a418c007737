' Lets the user register or detach a license by email and registration code, and shows whether the
' license server is reachable. Both button handlers strip spaces from the inputs and call the
' license routine inside an inner Try. That inner Try shows the routine's errors while still
' letting the wait cursor be reset. Each handler then reads isRegistered to show either the
' register or the detach button. The same visibility switch runs on load, after CheckServer
' decides whether both buttons are enabled.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class LicenseActivation

    ''' <summary>
    ''' Email is checked before the code, so with both fields empty only the email message appears.
    ''' </summary>
    Private Sub btn_Register_Click(sender As Object, e As RoutedEventArgs) Handles btn_Register.Click

        Try

            Me.Cursor = Cursors.Wait

            Try

                If txt_Email.Text <> "" Then

                    If txt_RegistrationCode.Text <> "" Then

                        ' Replace removes every space, including inner ones, so a code pasted as
                        ' space-separated groups is sent joined.
                        RegisterLicense(txt_Email.Text.Replace(" ", "").ToString, txt_RegistrationCode.Text.Replace(" ", "").ToString)

                    Else

                        MessageBox.Show("You must insert registration code.", "User Input Error", _
                               MessageBoxButton.OK, MessageBoxImage.Exclamation)

                    End If

                Else

                    MessageBox.Show("You must insert regitration email.", "User Input Error", _
                               MessageBoxButton.OK, MessageBoxImage.Exclamation)

                End If

            Catch ex As Exception

                MessageBox.Show(ex.Message, "Internal Error", _
                               MessageBoxButton.OK, MessageBoxImage.Error)

            End Try

            Me.Cursor = Cursors.Arrow

            ' Runs whether registration succeeded, failed validation or threw, so the buttons
            ' reflect isRegistered as it stands now; a registered state also locks the email box.
            If isRegistered Then

                btn_Register.Visibility = Windows.Visibility.Hidden
                btn_Detach.Visibility = Windows.Visibility.Visible
                txt_Email.IsEnabled = False

            Else

                btn_Register.Visibility = Windows.Visibility.Visible
                btn_Detach.Visibility = Windows.Visibility.Hidden
                txt_Email.IsEnabled = True

            End If

        Catch ex As Exception

            ' Uses the WinForms MessageBox to report failures from the cursor and visibility
            ' updates, which the inner Try does not cover.
            System.Windows.Forms.MessageBox.Show(ex.Message, "Error", _
                System.Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Unlike registration, only the code is required; the email is passed even when empty.
    ''' </summary>
    Private Sub btn_Detach_Click(sender As Object, e As RoutedEventArgs) Handles btn_Detach.Click
        Try

            Me.Cursor = Cursors.Wait

            Try


                If txt_RegistrationCode.Text <> "" Then

                    DetachLicense(txt_Email.Text.Replace(" ", "").ToString, txt_RegistrationCode.Text.Replace(" ", "").ToString)

                Else

                    MessageBox.Show("You must insert registration code.", "User Input Error", _
                           MessageBoxButton.OK, MessageBoxImage.Exclamation)

                End If


            Catch ex As Exception

                MessageBox.Show(ex.Message, "Internal Error", _
                               MessageBoxButton.OK, MessageBoxImage.Error)

            End Try

            Me.Cursor = Cursors.Arrow

            If isRegistered Then

                btn_Register.Visibility = Windows.Visibility.Hidden
                btn_Detach.Visibility = Windows.Visibility.Visible
                txt_Email.IsEnabled = False

            Else

                btn_Register.Visibility = Windows.Visibility.Visible
                btn_Detach.Visibility = Windows.Visibility.Hidden
                txt_Email.IsEnabled = True

            End If

        Catch ex As Exception

            System.Windows.Forms.MessageBox.Show(ex.Message, "Error", _
              System.Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)

        End Try
    End Sub

    Private Sub LicenseActivation_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        Try

            Dim _online = CheckServer()

            ' An offline result disables both buttons but leaves their visibility to the
            ' isRegistered check below, so one of them is still shown, greyed out.
            If _online Then

                lbl_SeverStatus.Content = "Online"
                lbl_SeverStatus.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Green)

            Else


                lbl_SeverStatus.Content = "Offline - Try Later"
                lbl_SeverStatus.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Red)
                btn_Detach.IsEnabled = False
                btn_Register.IsEnabled = False

            End If

            If isRegistered Then

                btn_Register.Visibility = Windows.Visibility.Hidden
                btn_Detach.Visibility = Windows.Visibility.Visible
                txt_Email.IsEnabled = False

            Else

                btn_Register.Visibility = Windows.Visibility.Visible
                btn_Detach.Visibility = Windows.Visibility.Hidden
                txt_Email.IsEnabled = True

            End If

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "Error", _
                System.Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)

        End Try
    End Sub

End Class
