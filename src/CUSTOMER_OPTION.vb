''' <summary>
''' One customer (company) setting: which option it is and its value as text, the customer-level
''' counterpart of USER_OPTION. The option names are the CustomerOptionEnum member names.
''' </summary>
<Serializable()> Public Class CUSTOMER_OPTION
    Private m_nCustomerOption As CustomerOptionEnum = CustomerOptionEnum.UNDEFINED
    Private m_szValue As String

    Public Sub New(ByVal nCustomerOption As CustomerOptionEnum, ByVal szValue As String)
        m_nCustomerOption = nCustomerOption
        m_szValue = szValue
    End Sub

    Public ReadOnly Property OptionEnum() As CustomerOptionEnum
        Get
            Return m_nCustomerOption
        End Get
    End Property

    Public ReadOnly Property OptionName() As String
        Get
            Return GetOptionName(m_nCustomerOption)
        End Get
    End Property

    Public Property Value() As String
        Get
            Return m_szValue
        End Get
        Set(ByVal Value As String)
            m_szValue = Value
        End Set
    End Property

    ''' <summary>
    ''' A null or unrecognised name returns UNDEFINED instead of throwing.
    ''' </summary>
    Public Shared Function GetOptionEnum(ByVal szOptName As String) As CustomerOptionEnum
        If szOptName Is Nothing OrElse Not [Enum].IsDefined(GetType(CustomerOptionEnum), szOptName) Then
            Return CustomerOptionEnum.UNDEFINED
        End If
        Return CType([Enum].Parse(GetType(CustomerOptionEnum), szOptName), CustomerOptionEnum)
    End Function

    Public Shared Function GetOptionName(ByVal nCustomerOption As CustomerOptionEnum) As String
        If nCustomerOption = CustomerOptionEnum.UNDEFINED OrElse Not [Enum].IsDefined(GetType(CustomerOptionEnum), nCustomerOption) Then
            Throw New System.Exception("Invalid Customer Option")
        End If
        Return [Enum].GetName(GetType(CustomerOptionEnum), nCustomerOption)
    End Function
End Class
