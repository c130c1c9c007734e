' Business entities of the ClinicServicesDataModule, written from their callers in src/.
Imports System.Globalization
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators

Namespace ClinicServicesDataModule.Interface.BusinessEntities

    ''' <summary>
    ''' One income source row of an income determination. The provisional settings are copied onto it from
    ''' the system parameters before it is validated.
    ''' </summary>
    Public Class cIncomeDetermDetail
        Inherits BindableEntity

        ''' <summary>
        ''' As in cIncomeDeterm, each bound field changes only through SetProperty, so assigning an
        ''' equal value raises no PropertyChanged.
        ''' </summary>
        Private _id As Guid
        Private _incDId As Guid
        Private _incomeSourceCd As String
        Private _determMethodCd As String
        Private _incomeAmt As Decimal?
        Private _determPeriodCd As String
        Private _notes As String
        Private _insertStfpID As Guid
        Private _insertDt As DateTimeOffset
        Private _isNew As Boolean
        ''' <summary>
        ''' These settings are copied in from the caller rather than read here. ValidateDetail reads
        ''' the income certification and NoProofIncomeMaxMonths; it reads neither the residence
        ''' setting nor NoProofAddrMaxMonths.
        ''' </summary>
        Private _provisionalCertificationfornoProofOfIncome As String
        Private _provisionalProofOfResidence As String
        Private _noProofAddrMaxMonths As Integer
        Private _noProofIncomeMaxMonths As Integer

        ''' <summary>
        ''' The constructor gives a new ID and stamps InsertDt with the current time. That stamp is
        ''' where the no-proof window in ValidateDetail starts.
        ''' </summary>
        Public Sub New()
            _id = Guid.NewGuid()
            _insertDt = DateTimeOffset.Now
            _isNew = True
        End Sub

        ''' <summary>
        ''' This chains to New(), so ID, InsertDt and isNew are set before the parent determination
        ''' key and the provisional settings. A row built with New() alone has Nothing settings and
        ''' zero month limits, so a "NOPR" row built that way fails with 10032.
        ''' </summary>
        Public Sub New(ByVal incD_ID As Guid, ByVal provisionalIncome As String, ByVal provisionalAddress As String, ByVal noProofAddrMaxMonths As Integer, ByVal noProofIncomeMaxMonths As Integer)
            Me.New()
            _incDId = incD_ID
            _provisionalCertificationfornoProofOfIncome = provisionalIncome
            _provisionalProofOfResidence = provisionalAddress
            _noProofAddrMaxMonths = noProofAddrMaxMonths
            _noProofIncomeMaxMonths = noProofIncomeMaxMonths
        End Sub

        Public Property ID() As Guid
            Get
                Return _id
            End Get
            Set(ByVal value As Guid)
                SetProperty(_id, value, "ID")
            End Set
        End Property

        Public Property IncD_ID() As Guid
            Get
                Return _incDId
            End Get
            Set(ByVal value As Guid)
                SetProperty(_incDId, value, "IncD_ID")
            End Set
        End Property

        Public Property IncomeSourceCd() As String
            Get
                Return _incomeSourceCd
            End Get
            Set(ByVal value As String)
                SetProperty(_incomeSourceCd, value, "IncomeSourceCd")
            End Set
        End Property

        ''' <summary>
        ''' The proof code: "AFFD" affidavit, "NOPR" no proof, ...
        ''' </summary>
        Public Property DetermMethodCd() As String
            Get
                Return _determMethodCd
            End Get
            Set(ByVal value As String)
                SetProperty(_determMethodCd, value, "DetermMethodCd")
            End Set
        End Property

        Public Property IncomeAmt() As Decimal?
            Get
                Return _incomeAmt
            End Get
            Set(ByVal value As Decimal?)
                ' FormattedAmount is derived from the amount, so its PropertyChanged is raised
                ' only when SetProperty reports a real change, after the IncomeAmt notification.
                If SetProperty(_incomeAmt, value, "IncomeAmt") Then OnPropertyChanged("FormattedAmount")
            End Set
        End Property

        ''' <summary>
        ''' IncomeAmt as "#,##0.00", Nothing when there is none. Blank text clears the amount; other text
        ''' is parsed as a currency amount of the current culture.
        ''' </summary>
        Public Property FormattedAmount() As String
            Get
                If Not _incomeAmt.HasValue Then Return Nothing
                ' "#,##0.00" groups thousands and keeps two decimals, using the current culture's
                ' separators; for example, 1234.5 becomes "1,234.50" under en-US. Unlike
                ' TotalYearlyIncomeString, it shows no currency sign and gives no 0 for a missing
                ' amount.
                Return _incomeAmt.Value.ToString("#,##0.00")
            End Get
            Set(ByVal value As String)
                If String.IsNullOrWhiteSpace(value) Then
                    IncomeAmt = Nothing
                Else
                    ' Decimal.Parse throws a FormatException for text that is not a currency
                    ' amount, so the amount stays as it was and the exception goes to the caller.
                    ' NumberStyles.Currency accepts a currency sign, thousands separators and
                    ' parentheses for negatives, so "(5.00)" becomes -5, which ValidateDetail
                    ' later reports.
                    IncomeAmt = Decimal.Parse(value, NumberStyles.Currency)
                End If
            End Set
        End Property

        Public Property DetermPeriodCd() As String
            Get
                Return _determPeriodCd
            End Get
            Set(ByVal value As String)
                SetProperty(_determPeriodCd, value, "DetermPeriodCd")
            End Set
        End Property

        Public Property Notes() As String
            Get
                Return _notes
            End Get
            Set(ByVal value As String)
                SetProperty(_notes, value, "Notes")
            End Set
        End Property

        Public Property InsertStfpID() As Guid
            Get
                Return _insertStfpID
            End Get
            Set(ByVal value As Guid)
                SetProperty(_insertStfpID, value, "InsertStfpID")
            End Set
        End Property

        Public Property InsertDt() As DateTimeOffset
            Get
                Return _insertDt
            End Get
            Set(ByVal value As DateTimeOffset)
                SetProperty(_insertDt, value, "InsertDt")
            End Set
        End Property

        ''' <summary>
        ''' The record's state, not a shown value: setting it raises no PropertyChanged.
        ''' </summary>
        Public Property isNew() As Boolean
            Get
                Return _isNew
            End Get
            Set(ByVal value As Boolean)
                _isNew = value
            End Set
        End Property

        Public Property ProvisionalCertificationfornoProofOfIncome() As String
            Get
                Return _provisionalCertificationfornoProofOfIncome
            End Get
            Set(ByVal value As String)
                SetProperty(_provisionalCertificationfornoProofOfIncome, value, "ProvisionalCertificationfornoProofOfIncome")
            End Set
        End Property

        Public Property ProvisionalProofOfResidence() As String
            Get
                Return _provisionalProofOfResidence
            End Get
            Set(ByVal value As String)
                SetProperty(_provisionalProofOfResidence, value, "ProvisionalProofOfResidence")
            End Set
        End Property

        Public Property NoProofAddrMaxMonths() As Integer
            Get
                Return _noProofAddrMaxMonths
            End Get
            Set(ByVal value As Integer)
                SetProperty(_noProofAddrMaxMonths, value, "NoProofAddrMaxMonths")
            End Set
        End Property

        Public Property NoProofIncomeMaxMonths() As Integer
            Get
                Return _noProofIncomeMaxMonths
            End Get
            Set(ByVal value As Integer)
                SetProperty(_noProofIncomeMaxMonths, value, "NoProofIncomeMaxMonths")
            End Set
        End Property

        ''' <summary>
        ''' Source, proof, amount and period are required and the amount may not be negative. "No proof"
        ''' needs provisional certification to be allowed, and then only within NoProofIncomeMaxMonths of InsertDt.
        ''' </summary>
        <SelfValidation()> _
        Public Sub ValidateDetail(ByVal results As ValidationResults)
            ' Each check adds its own result, so one row can produce several messages at once.
            ' 9001 is used for every missing field, with that field's caption as its parameter.
            If String.IsNullOrWhiteSpace(_incomeSourceCd) Then AddResult(results, "9001", "IncomeSourceCd", "Income Source")
            If String.IsNullOrWhiteSpace(_determMethodCd) Then AddResult(results, "9001", "DetermMethodCd", "Proof")
            If Not _incomeAmt.HasValue Then
                AddResult(results, "9001", "IncomeAmt", "Amount")
            ElseIf _incomeAmt.Value < 0 Then
                AddResult(results, "10031", "IncomeAmt", "Amount")
            End If
            If String.IsNullOrWhiteSpace(_determPeriodCd) Then AddResult(results, "9001", "DetermPeriodCd", "Period")
            ' The code is trimmed before the comparison but not upper-cased, so " NOPR " counts as
            ' no proof and "nopr" does not.
            If _determMethodCd IsNot Nothing AndAlso _determMethodCd.Trim() = "NOPR" Then
                ' A missing setting is treated as empty and fails. The setting is matched against
                ' "YES" after trimming and in any case, so "yes" and " Yes " both allow no proof.
                If Not String.Equals(If(_provisionalCertificationfornoProofOfIncome, String.Empty).Trim(), "YES", StringComparison.OrdinalIgnoreCase) Then
                    AddResult(results, "10032", "DetermMethodCd")
                ElseIf _insertDt.AddMonths(_noProofIncomeMaxMonths) < DateTimeOffset.Now Then
                    AddResult(results, "10033", "DetermMethodCd", _noProofIncomeMaxMonths.ToString())
                End If
            End If
        End Sub
    End Class

End Namespace
