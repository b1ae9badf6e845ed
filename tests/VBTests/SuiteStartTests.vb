Public Class SuiteStartTests

    <Fact>
    Public Sub MainShowsTheSuiteWindowAndReturnsWhenItCloses()
        Dim main = GetType(iPhone_PC_Suite.SubForm2).Assembly.GetType("iPhone_PC_Suite.PublicModule").GetMethod("Main")
        Dim shown As String = Nothing
        Dim ui As New Threading.Thread(
            Sub()
                AddHandler Application.Idle,
                    Sub()
                        If shown Is Nothing AndAlso Application.OpenForms.Count > 0 Then
                            shown = Application.OpenForms(0).GetType().Name
                            Application.OpenForms(0).Close()
                        End If
                    End Sub
                main.Invoke(Nothing, Nothing)
            End Sub)
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.Start()
        Assert.True(ui.Join(30000), "the suite did not end when its window closed")
        Assert.Equal("SubForm2", shown)
    End Sub

End Class
