' A date combo with a fixed size, a 1800–2099 range, German button captions and a null button; its
' shadowing Value stores "no date" as MinDate with IsNullDate set and reports it as Date.MinValue.
Imports Janus.Windows.CalendarCombo

Public Class MyJanusCalendar
    Inherits CalendarCombo

    Public Sub New()
        MyBase.AutoSize = False
        Me.Width = 100
        Me.Height = 20
        Me.MinDate = New Date(1800, 1, 1)
        Me.MaxDate = New Date(2099, 12, 31)
        Me.NullButtonText = "Kein"
        Me.TodayButtonText = "Heute"
        Me.ShowNullButton = True
        Me.Nullable = True

    End Sub


    Public Overridable Shadows Property Value() As Date
        Get
            ' AndAlso binds tighter than OrElse, so a stored MinDate reads back as Date.MinValue
            ' even when Nullable is False.
            If (Me.Nullable AndAlso Me.IsNullDate OrElse MyBase.Value = Me.MinDate) Then
                Return Date.MinValue
            End If
            Return MyBase.Value
        End Get
        Set(ByVal Value As Date)
            If Me.Nullable Then
                ' Date.MinValue lies outside the allowed range, so it is mapped onto MinDate.
                If Value = Date.MinValue OrElse Value = Me.MinDate Then
                    MyBase.Value = Me.MinDate
                    Me.IsNullDate = True
                    Return
                End If
            End If

            Me.IsNullDate = False
            MyBase.Value = Value
        End Set
    End Property
End Class
