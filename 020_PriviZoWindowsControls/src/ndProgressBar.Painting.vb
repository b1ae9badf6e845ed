Public Delegate Sub ValueChangedHandler(ByVal sender As Object, ByVal e As EventArgs)
Public Delegate Sub MinChangedHandler(ByVal sender As Object, ByVal e As EventArgs)
Public Delegate Sub MaxChangedHandler(ByVal sender As Object, ByVal e As EventArgs)

Partial Public Class ndProgressBar

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Size = New Size(200, 20)
    End Sub

    ''' <summary>
    ''' The share of the bar that Value has covered, 0 to 1.
    ''' </summary>
    Private ReadOnly Property Done() As Double
        Get
            Return If(mMaxValue > mMinValue, (mValue - mMinValue) / CDbl(mMaxValue - mMinValue), 0)
        End Get
    End Property

    ''' <summary>
    ''' The background, the covered part in the progress colour, and the state text or, where
    ''' AutoProgressText asks, the percentage (centred on the covered part per AutoProgressCenter).
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim bar As New Rectangle(0, 0, CInt(Me.Width * Done), Me.Height)
        Using back As New SolidBrush(mBackgroundColor), fore As New SolidBrush(mProgressColor)
            e.Graphics.FillRectangle(back, Me.ClientRectangle)
            e.Graphics.FillRectangle(fore, bar)
            Dim caption As String = If(mAutoProgressText, CInt(Done * 100) & "%", mStateText)
            Dim area As Rectangle = If(mAutoProgressCenter AndAlso bar.Width > 0, bar, Me.ClientRectangle)
            TextRenderer.DrawText(e.Graphics, caption, Me.Font, area, Me.ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Using
        MyBase.OnPaint(e)
    End Sub

End Class
