''' <summary>
''' Runs the suite's Main through reflection on an STA thread of its own, as Windows Forms needs. An
''' Application.Idle handler on that thread closes the first open window derived from SubFormBase
''' and records its type name. The test passes when Main returns within 30 s of that close and the
''' closed window was SubForm2.
''' </summary>
Public Class SuiteStartTests

    <Fact>
    Public Sub MainShowsTheSuiteWindowAndReturnsWhenItCloses()
        Dim main = GetType(iPhone_PC_Suite.SubForm2).Assembly.GetType("iPhone_PC_Suite.PublicModule").GetMethod("Main")
        Dim shown As String = Nothing
        Dim ui As New Threading.Thread(
            Sub()
                AddHandler Application.Idle,
                    Sub()
                        For Each form As Form In Application.OpenForms
                            If TypeOf form Is iPhone_PC_Suite.SubFormBase AndAlso shown Is Nothing Then
                                shown = form.GetType().Name
                                form.Close()
                                Exit For
                            End If
                        Next
                    End Sub
                main.Invoke(Nothing, Nothing)
            End Sub)
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.Start()
        Assert.True(ui.Join(30000), "the suite did not end when its window closed")
        Assert.Equal("SubForm2", shown)
    End Sub

End Class
