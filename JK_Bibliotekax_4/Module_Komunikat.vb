''' <summary>The library's message window.</summary>
Public Module Module_Komunikat
    ''' <summary>
    ''' Only _Czerwone changes the window, giving it a misty-rose background; _Brak keeps the system
    ''' control colour.
    ''' </summary>
    Public Enum _Tlo
        _Brak
        _Czerwone
    End Enum

    ''' <summary>
    ''' With _Brak the picture box stays empty, but it still takes its 56 pixels on the left.
    ''' </summary>
    Public Enum _Ikona
        _Brak
        _Wykrzyknik1
        _Error
    End Enum

    ''' <summary>Shows Tekst to the user until they close it; "|" starts a new line.</summary>
    Public Sub JK_Komunikat(Optional Tlo As _Tlo = _Tlo._Brak, Optional Ikona As _Ikona = _Ikona._Brak, Optional Tytul As String = "", Optional Tekst As String = "")
        Using f As New Form With {.Name = "Form_Komunikat", .Text = Tytul, .Size = New Size(440, 200), .StartPosition = FormStartPosition.CenterScreen,
                                  .FormBorderStyle = FormBorderStyle.FixedDialog, .MinimizeBox = False, .MaximizeBox = False,
                                  .BackColor = If(Tlo = _Tlo._Czerwone, Color.MistyRose, SystemColors.Control)}
            Dim ok As New Button With {.Name = "Button_OK", .Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            Dim ikonka As New PictureBox With {.Dock = DockStyle.Left, .Width = 56, .SizeMode = PictureBoxSizeMode.CenterImage}
            If Ikona = _Ikona._Wykrzyknik1 Then ikonka.Image = SystemIcons.Exclamation.ToBitmap
            If Ikona = _Ikona._Error Then ikonka.Image = SystemIcons.Error.ToBitmap
            ' Each "|" becomes a line break before the trim, so bars at either end add no blank
            ' lines, while "a||b" leaves one blank line between a and b.
            Dim etykieta As New Label With {.Name = "Label_Tekst", .Text = Tekst.Replace("|", vbNewLine).Trim, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
            ' The fill-docked label goes in first so that it is laid out last, taking only the
            ' space the left icon and bottom button leave.
            f.Controls.AddRange({etykieta, ikonka, ok})
            ' Enter closes the window as OK does.
            f.AcceptButton = ok
            f.ShowDialog()
        End Using
    End Sub
End Module
