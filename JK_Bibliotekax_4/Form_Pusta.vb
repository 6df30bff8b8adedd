''' <summary>
''' The base form of the library's programs: a status strip at the bottom and the options control
''' that opens the program's settings.
''' </summary>
Public Class Form_Pusta
    Inherits Form

    Public WithEvents SS_Dolny As New StatusStrip
    Public TS_ProgressBar As New ToolStripProgressBar With {.Style = ProgressBarStyle.Marquee, .Visible = False}
    Public TSL_Status As New ToolStripStatusLabel
    Public WithEvents _Form_Opcje As New Button With {.Name = "_Form_Opcje", .Text = "Opcje", .Size = New Size(60, 23)}

    Public Sub New()
        SS_Dolny.Items.AddRange({TS_ProgressBar, TSL_Status})
        Controls.Add(SS_Dolny)
        Controls.Add(_Form_Opcje)
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        If Type.GetType("Mono.Runtime") IsNot Nothing Then Obserwuj_Siatki(Me)
        MyBase.OnLoad(e)
    End Sub

    ' Mono's DataGridView, unlike .NET's, adds no column when the table it shows gets one: on Mono
    ' each grid of the form adds it itself.
    Private Sub Obserwuj_Siatki(Rodzic As Control)
        For Each c As Control In Rodzic.Controls
            If TypeOf c Is DataGridView Then AddHandler CType(c, DataGridView).DataSourceChanged, AddressOf Siatka_DataSourceChanged
            Obserwuj_Siatki(c)
        Next
    End Sub

    Private Sub Siatka_DataSourceChanged(sender As Object, e As EventArgs)
        Dim siatka As DataGridView = sender
        Dim tabela = TryCast(siatka.DataSource, DataTable)
        If tabela Is Nothing Then Return
        AddHandler tabela.Columns.CollectionChanged,
            Sub(s, a)
                Dim kolumna = TryCast(a.Element, DataColumn)
                If a.Action = ComponentModel.CollectionChangeAction.Add AndAlso kolumna IsNot Nothing AndAlso siatka.DataSource Is tabela AndAlso Not siatka.Columns.Contains(kolumna.ColumnName) Then
                    siatka.Columns.Add(New DataGridViewTextBoxColumn With {.Name = kolumna.ColumnName, .DataPropertyName = kolumna.ColumnName, .HeaderText = kolumna.ColumnName})
                End If
            End Sub
    End Sub

    Private Sub _Form_Opcje_Click(sender As Object, e As EventArgs) Handles _Form_Opcje.Click
        JK_Ustawienia_Pokaz()
    End Sub

    ''' <summary>Shows that the program is busy (True) or ready again (False).</summary>
    Public Sub JK_Powiedz(Zajety As Boolean)
        UseWaitCursor = Zajety
    End Sub
End Class
