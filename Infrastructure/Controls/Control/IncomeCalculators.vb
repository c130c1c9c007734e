Namespace Control

    ''' <summary>
    ''' The average of the last 4 weekly pays.
    ''' </summary>
    Public Class IncomeCalculatorWeekly
        Inherits IncomeCalculatorBase

        Public Sub New()
            MyBase.New("Enter the gross pay for each of the last 4 weeks.")
            AddTextBoxes("txtAmount", "Week {0} pay:", 4)
        End Sub

    End Class

    ''' <summary>
    ''' The average of the last 3 bi-weekly pays.
    ''' </summary>
    Public Class IncomeCalculatorBiWeekly
        Inherits IncomeCalculatorBase

        Public Sub New()
            MyBase.New("Enter the gross pay for each of the last 3 bi-weekly pay periods.")
            AddTextBoxes("txtAmount", "Pay period {0}:", 3)
        End Sub

    End Class

    ''' <summary>
    ''' The average of the last 4 twice-monthly pays.
    ''' </summary>
    Public Class IncomeCalculatorSemiMonthly
        Inherits IncomeCalculatorBase

        Public Sub New()
            MyBase.New("Enter the gross pay for each of the last 4 twice-monthly pay periods.")
            AddTextBoxes("txtAmount", "Pay period {0}:", 4)
        End Sub

    End Class

    ''' <summary>
    ''' The average of the last 3 monthly pays.
    ''' </summary>
    Public Class IncomeCalculatorMonthly
        Inherits IncomeCalculatorBase

        Public Sub New()
            MyBase.New("Enter the gross pay for each of the last 3 months.")
            AddTextBoxes("txtAmount", "Month {0} pay:", 3)
        End Sub

    End Class

    ''' <summary>
    ''' The average weekly pay from an hourly rate and the hours worked in each of the last 4
    ''' weeks: the rate times the average of the filled hour boxes, 0 when the rate or every hour
    ''' box is empty.
    ''' </summary>
    Public Class IncomeCalculatorHourly
        Inherits IncomeCalculatorBase

        Private ReadOnly _txtRate As TextBox
        Private ReadOnly _hourBoxes As List(Of TextBox)

        Public Sub New()
            MyBase.New("Enter the hourly rate and the hours worked in each of the last 4 weeks.")
            _txtRate = AddTextBox("txtRate", "Hourly rate:")
            _hourBoxes = AddTextBoxes("txtHours", "Hours worked in week {0}:", 4)
        End Sub

        Public Overrides ReadOnly Property AvgIncome() As Decimal
            Get
                Return Math.Round(Average({_txtRate}) * Average(_hourBoxes), 2, MidpointRounding.AwayFromZero)
            End Get
        End Property

        ''' <summary>
        ''' True when neither the rate nor any hour box holds text.
        ''' </summary>
        Public ReadOnly Property TextBoxesEmpty() As Boolean
            Get
                Return String.IsNullOrWhiteSpace(_txtRate.Text) AndAlso _hourBoxes.All(Function(box) String.IsNullOrWhiteSpace(box.Text))
            End Get
        End Property

    End Class

End Namespace
