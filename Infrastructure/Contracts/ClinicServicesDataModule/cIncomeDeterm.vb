' Business entities of the ClinicServicesDataModule, written from their callers in src/.
Imports System.Globalization
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace ClinicServicesDataModule.Interface.BusinessEntities

    ''' <summary>
    ''' An income determination of an economic unit, with its income source rows.
    ''' </summary>
    Public Class cIncomeDeterm
        Inherits BindableEntity

        ''' <summary>
        ''' Each field behind a bound property changes only through SetProperty, which raises
        ''' PropertyChanged only when the new value differs. The exceptions are _isNew and the two
        ''' lists.
        ''' </summary>
        Private _id As Guid
        Private _incFId As Guid
        ''' <summary>
        ''' The size is Nullable so that a size never entered can be told apart from zero.
        ''' ValidateHouseholdSize reports Nothing with message 9001 and any value outside
        ''' HouseHoldSizeMin..HouseHoldSizeMax with message 10030.
        ''' </summary>
        Private _householdSizeNr As Short?
        Private _houseHoldSizeMin As Short
        Private _houseHoldSizeMax As Short
        ''' <summary>
        ''' There is no default value, so TotalYearlyIncomeString shows 0 until a total is set.
        ''' </summary>
        Private _totalYearlyIncomeAmt As Decimal?
        Private _determPeriodAmt As Decimal?
        Private _determPeriodCd As String
        Private _affidavitReasonCd As String
        Private _siId As Guid?
        Private _recordedDt As DateTimeOffset
        Private _insertDt As DateTimeOffset
        Private _insertStfpID As Guid
        ''' <summary>
        ''' This is Nothing on a determination that was never modified, and LocalModifiedDate turns
        ''' that into an empty string.
        ''' </summary>
        Private _modifyDt As DateTimeOffset?
        Private _modifyStfpID As Guid
        Private _modifiedUserName As String
        Private _physicalFamilyAddress As String
        Private _isNew As Boolean
        ''' <summary>
        ''' There are two ReadOnly lists: the live detail rows and a separate deleted list. Nothing
        ''' in this class moves rows between them.
        ''' </summary>
        Private ReadOnly _cIncomeDetermDetailList As New ClientList(Of cIncomeDetermDetail)
        Private ReadOnly _cIncomeDetermDetailDeletedList As New ClientList(Of cIncomeDetermDetail)

        ''' <summary>
        ''' RecordedDt and InsertDt get the same DateTimeOffset.Now value, so a new determination
        ''' has equal recorded and insert times until one of them is changed. The fields are set
        ''' directly, so no PropertyChanged is raised during construction.
        ''' </summary>
        Public Sub New()
            _id = Guid.NewGuid()
            _recordedDt = DateTimeOffset.Now
            _insertDt = _recordedDt
            _isNew = True
        End Sub

        ''' <summary>
        ''' The constructor chains to New() first, so ID, both dates and isNew are in place before
        ''' the family key, the size range and the staff IDs are stored. Insert and modify staff
        ''' both start as staffId while ModifyDt stays Nothing, which makes LocalModifiedDate empty.
        ''' The range is not checked here, so a minimum above the maximum makes every size fail
        ''' validation.
        ''' </summary>
        Public Sub New(ByVal incomeFamilyId As Guid, ByVal householdSizeMin As Short, ByVal householdSizeMax As Short, ByVal staffId As Guid)
            Me.New()
            _incFId = incomeFamilyId
            _houseHoldSizeMin = householdSizeMin
            _houseHoldSizeMax = householdSizeMax
            _insertStfpID = staffId
            _modifyStfpID = staffId
        End Sub

        Public Property ID() As Guid
            Get
                Return _id
            End Get
            Set(ByVal value As Guid)
                SetProperty(_id, value, "ID")
            End Set
        End Property

        Public Property IncF_ID() As Guid
            Get
                Return _incFId
            End Get
            Set(ByVal value As Guid)
                SetProperty(_incFId, value, "IncF_ID")
            End Set
        End Property

        Public Property HouseholdSizeNr() As Short?
            Get
                Return _householdSizeNr
            End Get
            Set(ByVal value As Short?)
                SetProperty(_householdSizeNr, value, "HouseholdSizeNr")
            End Set
        End Property

        Public Property HouseHoldSizeMin() As Short
            Get
                Return _houseHoldSizeMin
            End Get
            Set(ByVal value As Short)
                SetProperty(_houseHoldSizeMin, value, "HouseHoldSizeMin")
            End Set
        End Property

        Public Property HouseHoldSizeMax() As Short
            Get
                Return _houseHoldSizeMax
            End Get
            Set(ByVal value As Short)
                SetProperty(_houseHoldSizeMax, value, "HouseHoldSizeMax")
            End Set
        End Property

        Public Property TotalYearlyIncomeAmt() As Decimal?
            Get
                Return _totalYearlyIncomeAmt
            End Get
            Set(ByVal value As Decimal?)
                SetProperty(_totalYearlyIncomeAmt, value, "TotalYearlyIncomeAmt")
            End Set
        End Property

        ''' <summary>
        ''' The yearly total as currency (0 when there is none), never empty. Setting text that is not a
        ''' currency amount leaves the total unchanged.
        ''' </summary>
        Public Property TotalYearlyIncomeString() As String
            Get
                ' If(..., 0D) turns a missing total into 0, so the text is never empty. "{0:C}"
                ' follows the current culture; for example, 1234.5 gives "$1,234.50" under en-US.
                Return String.Format("{0:C}", If(_totalYearlyIncomeAmt, 0D))
            End Get
            Set(ByVal value As String)
                Dim amount As Decimal
                ' The value goes through TotalYearlyIncomeAmt, so PropertyChanged is raised for
                ' "TotalYearlyIncomeAmt" only, not for this property. Blank text fails TryParse,
                ' so the total can be changed through this text but never cleared.
                If Decimal.TryParse(value, NumberStyles.Currency, CultureInfo.CurrentCulture, amount) Then
                    TotalYearlyIncomeAmt = amount
                End If
            End Set
        End Property

        Public Property DetermPeriodAmt() As Decimal?
            Get
                Return _determPeriodAmt
            End Get
            Set(ByVal value As Decimal?)
                SetProperty(_determPeriodAmt, value, "DetermPeriodAmt")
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

        Public Property AffidavitReasonCd() As String
            Get
                Return _affidavitReasonCd
            End Get
            Set(ByVal value As String)
                SetProperty(_affidavitReasonCd, value, "AffidavitReasonCd")
            End Set
        End Property

        Public Property SI_ID() As Guid?
            Get
                Return _siId
            End Get
            Set(ByVal value As Guid?)
                SetProperty(_siId, value, "SI_ID")
            End Set
        End Property

        Public Property RecordedDt() As DateTimeOffset
            Get
                Return _recordedDt
            End Get
            Set(ByVal value As DateTimeOffset)
                SetProperty(_recordedDt, value, "RecordedDt")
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

        Public Property InsertStfpID() As Guid
            Get
                Return _insertStfpID
            End Get
            Set(ByVal value As Guid)
                SetProperty(_insertStfpID, value, "InsertStfpID")
            End Set
        End Property

        Public Property ModifyDt() As DateTimeOffset?
            Get
                Return _modifyDt
            End Get
            Set(ByVal value As DateTimeOffset?)
                SetProperty(_modifyDt, value, "ModifyDt")
            End Set
        End Property

        Public Property ModifyStfpID() As Guid
            Get
                Return _modifyStfpID
            End Get
            Set(ByVal value As Guid)
                SetProperty(_modifyStfpID, value, "ModifyStfpID")
            End Set
        End Property

        Public Property ModifiedUserName() As String
            Get
                Return _modifiedUserName
            End Get
            Set(ByVal value As String)
                SetProperty(_modifiedUserName, value, "ModifiedUserName")
            End Set
        End Property

        ''' <summary>
        ''' ModifyDt in local time ("g"); empty when it has no value.
        ''' </summary>
        Public ReadOnly Property LocalModifiedDate() As String
            Get
                ' ToLocalTime converts the value to the machine's time zone before the current
                ' culture's "g" pattern (short date and short time) is applied, so the day shown
                ' can differ from the day in the stored offset.
                If _modifyDt.HasValue Then Return _modifyDt.Value.ToLocalTime().ToString("g")
                Return String.Empty
            End Get
        End Property

        Public Property PhysicalFamilyAddress() As String
            Get
                Return _physicalFamilyAddress
            End Get
            Set(ByVal value As String)
                SetProperty(_physicalFamilyAddress, value, "PhysicalFamilyAddress")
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

        Public ReadOnly Property ShortDate() As String
            Get
                ' This uses the same local conversion as LocalModifiedDate, but with the "d" short
                ' date pattern and on RecordedDt, which always has a value.
                Return _recordedDt.ToLocalTime().ToString("d")
            End Get
        End Property

        ''' <summary>
        ''' The getters return the field instances themselves, so callers add and remove rows
        ''' directly on this object.
        ''' </summary>
        Public ReadOnly Property cIncomeDetermDetailList() As ClientList(Of cIncomeDetermDetail)
            Get
                Return _cIncomeDetermDetailList
            End Get
        End Property

        Public ReadOnly Property cIncomeDetermDetailDeletedList() As ClientList(Of cIncomeDetermDetail)
            Get
                Return _cIncomeDetermDetailDeletedList
            End Get
        End Property

        ''' <summary>
        ''' The household size is required and must lie between HouseHoldSizeMin and HouseHoldSizeMax.
        ''' </summary>
        <SelfValidation()> _
        Public Sub ValidateHouseholdSize(ByVal results As ValidationResults)
            ' The two checks exclude each other, so a missing size gives only 9001 with the
            ' caption "Household Size" and never the range message.
            If Not _householdSizeNr.HasValue Then
                AddResult(results, "9001", "HouseholdSizeNr", "Household Size")
            ElseIf _householdSizeNr.Value < _houseHoldSizeMin OrElse _householdSizeNr.Value > _houseHoldSizeMax Then
                AddResult(results, "10030", "HouseholdSizeNr", _houseHoldSizeMin.ToString(), _houseHoldSizeMax.ToString())
            End If
        End Sub
    End Class

End Namespace
