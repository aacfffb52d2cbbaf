' Stand-in for Janus.Windows.CalendarCombo (CalendarCombo), a DateTimePicker that can also hold no date.
Imports System.Windows.Forms

Namespace Global.Janus.Windows.CalendarCombo

    Public Enum DateFormat
        [Short]
        Custom
    End Enum

    ''' <summary>Today and None ("Kein") are offered in the context menu.</summary>
    Public Class CalendarCombo
        Inherits DateTimePicker

        Private _isNullDate As Boolean
        Private _customFormat As String
        Private _dateFormat As DateFormat
        Private nulling As Boolean
        Private ReadOnly todayItem As New MenuItem("Heute")
        Private ReadOnly noneItem As New MenuItem("Keine") With {.Visible = False}

        Public Event TodayButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Public Event NoneButtonClick(ByVal sender As Object, ByVal e As EventArgs)

        Public Property Nullable As Boolean
        ''' <summary>
        ''' This stub never shows or reads DropDownCalendar, so settings made on it change nothing
        ''' here, unlike Janus, where it is the calendar that drops down from the control.
        ''' </summary>
        Public ReadOnly Property DropDownCalendar As New MonthCalendar

        Public Sub New()
            ContextMenu = New ContextMenu(New MenuItem() {todayItem, noneItem})
            AddHandler todayItem.Click, Sub(s, e)
                                            Value = Today
                                            RaiseEvent TodayButtonClick(Me, e)
                                        End Sub
            AddHandler noneItem.Click, Sub(s, e)
                                           IsNullDate = True
                                           nulling = True
                                           OnValueChanged(e)
                                           nulling = False
                                           RaiseEvent NoneButtonClick(Me, e)
                                       End Sub
        End Sub

        ''' <summary>A date chosen by the user ends the empty state.</summary>
        Protected Overrides Sub OnValueChanged(ByVal e As EventArgs)
            If Not nulling Then IsNullDate = False
            MyBase.OnValueChanged(e)
        End Sub

        Public WriteOnly Property TodayButtonText As String
            Set(ByVal value As String)
                todayItem.Text = value
            End Set
        End Property

        Public WriteOnly Property NullButtonText As String
            Set(ByVal value As String)
                noneItem.Text = value
            End Set
        End Property

        Public WriteOnly Property ShowNullButton As Boolean
            Set(ByVal value As Boolean)
                noneItem.Visible = value
            End Set
        End Property

        Public Property IsNullDate As Boolean
            Get
                Return Nullable AndAlso _isNullDate
            End Get
            Set(ByVal value As Boolean)
                _isNullDate = value
                ShowFormat()
            End Set
        End Property

        Public Shadows WriteOnly Property CustomFormat As String
            Set(ByVal value As String)
                _customFormat = value
                ShowFormat()
            End Set
        End Property

        Public Property DateFormat As DateFormat
            Get
                Return _dateFormat
            End Get
            Set(ByVal value As DateFormat)
                _dateFormat = value
                ShowFormat()
            End Set
        End Property

        Private Sub ShowFormat()
            If IsNullDate Then
                Format = DateTimePickerFormat.Custom
                MyBase.CustomFormat = " "
            ElseIf _dateFormat = DateFormat.Custom Then
                Format = DateTimePickerFormat.Custom
                MyBase.CustomFormat = _customFormat
            Else
                Format = DateTimePickerFormat.Short
            End If
        End Sub

        Public Shadows Property Value As Date
            Get
                Return MyBase.Value
            End Get
            Set(ByVal value As Date)
                IsNullDate = False
                MyBase.Value = value
            End Set
        End Property

        ''' <summary>The date, or empty for Nothing or DBNull.</summary>
        Public WriteOnly Property BindableValue As Object
            Set(ByVal value As Object)
                If value Is Nothing OrElse value Is DBNull.Value Then
                    IsNullDate = True
                Else
                    Me.Value = CDate(value)
                End If
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                If IsNullDate Then Return ""
                If _dateFormat = DateFormat.Custom Then Return MyBase.Value.ToString(_customFormat)
                Return MyBase.Value.ToShortDateString()
            End Get
            Set(ByVal value As String)
                Dim d As Date
                If String.IsNullOrEmpty(value) Then
                    IsNullDate = True
                ElseIf Not String.IsNullOrEmpty(_customFormat) AndAlso Date.TryParseExact(value, _customFormat, Nothing, Globalization.DateTimeStyles.None, d) Then
                    Me.Value = d
                Else
                    Me.Value = CDate(value)
                End If
            End Set
        End Property
    End Class

End Namespace
