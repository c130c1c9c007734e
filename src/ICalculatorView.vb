''' <summary>
''' The income calculator pop-up, as its presenter sees it.
''' </summary>
Public Interface ICalculatorView
End Interface
