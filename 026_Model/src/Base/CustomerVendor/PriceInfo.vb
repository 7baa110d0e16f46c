' Holds one price row that ties a customer or customer class, a vendor and an inventory item with
' its unit to a Double price, and filters lists of such rows. A PriceInfo keeps each value in a
' private field behind a plain get/set property. Its single PropertyNuke wrapper is built with the
' instance and forwards a subset of those properties to the same object, so writes through Nuke()
' change the row itself. Two shared PropertyName instances turn each property into a string: PN
' gives the property's own name and PM a Chinese display label. PriceInfoCollection scans its
' items in list order and compares codes after trimming and lower-casing both sides.
Namespace Base.CustomerVendor
Public Class PriceInfo
#Region " 自动生成的部分 "
#Region " 成员变量 "


    ''' <summary>
    ''' These fields back the same-named public properties one to one and hold 0 or Nothing until
    ''' assigned.
    ''' </summary>
    Private _A01_Id As Integer
    Private _A02_cCusCode As String
    Private _A03_cCusName As String
    Private _A04_cCusAbbName As String
    Private _A05_cDef1_Cus As String
    Private _A06_cDef2_Cus As String
    Private _A07_cDef3_Cus As String
    Private _A08_cCusCCode As String
    Private _A09_cCusCName As String
    Private _A10_cVenCode As String
    Private _A11_cVenName As String
    Private _A12_cVenAbbName As String
    Private _A13_cDef1_Ven As String
    Private _A14_cDef2_Ven As String
    Private _A15_cDef3_Ven As String
    Private _A16_cInvCode As String
    Private _A17_cInvAddCode As String
    Private _A18_cInvName As String
    Private _A19_cInvStd As String
    Private _A20_cInvCCode As String
    Private _A21_cInvCName As String
    Private _A22_cDef1_Inv As String
    Private _A23_cDef2_Inv As String
    Private _A24_cDef3_Inv As String
    Private _A25_cComUnitCode As String
    Private _A26_cComUnitName As String
    ''' <summary>
    ''' The price is the only numeric value besides the Id, and its setter stores it exactly as
    ''' given with no rounding.
    ''' </summary>
    Private _A27_iPrice As Double

#End Region

#Region " 防止引擎动态加载的代码 "
	''' <summary>
	''' Created in the field initializer with Me, so each PriceInfo owns exactly one wrapper, bound
	''' to itself for its whole life.
	''' </summary>
	Private _Nuke As New PropertyNuke(Me)
	''' <summary>
	''' Returns that same wrapper on every call rather than building a new one, so state seen
	''' through it is the row's own state.
	''' </summary>
	Public Function Nuke() As PropertyNuke
		Return _Nuke
	End Function
	''' <summary>
	''' Exposes only the Id, customer code, customer class code, vendor code, inventory code and
	''' price. Each accessor reads or writes the wrapped PriceInfo's public property, so nothing is
	''' kept here apart from the reference.
	''' </summary>
	Public Class PropertyNuke
		Private mdl As PriceInfo
		''' <summary>
		''' Every accessor dereferences mdl, so it must not be Nothing; the field initializer above
		''' passes Me.
		''' </summary>
		Public Sub New(ByVal mdl As PriceInfo)
			Me.mdl = mdl
		End Sub

		Public Property A01_Id() As Integer
			Get
				Return mdl.A01_Id
			End Get
			Set(ByVal Value As Integer)
				mdl.A01_Id = Value
			End Set
		End Property

		Public Property A02_cCusCode() As String
			Get
				Return mdl.A02_cCusCode
			End Get
			Set(ByVal Value As String)
				mdl.A02_cCusCode = Value
			End Set
		End Property

		Public Property A08_cCusCCode() As String
			Get
				Return mdl.A08_cCusCCode
			End Get
			Set(ByVal Value As String)
				mdl.A08_cCusCCode = Value
			End Set
		End Property

		Public Property A10_cVenCode() As String
			Get
				Return mdl.A10_cVenCode
			End Get
			Set(ByVal Value As String)
				mdl.A10_cVenCode = Value
			End Set
		End Property

		Public Property A16_cInvCode() As String
			Get
				Return mdl.A16_cInvCode
			End Get
			Set(ByVal Value As String)
				mdl.A16_cInvCode = Value
			End Set
		End Property

		''' <summary>
		''' Setting through the wrapper goes via PriceInfo.A27_iPrice, so reads from the wrapper and
		''' from the row always agree.
		''' </summary>
		Public Property A27_iPrice() As Double
			Get
				Return mdl.A27_iPrice
			End Get
			Set(ByVal Value As Double)
				mdl.A27_iPrice = Value
			End Set
		End Property

	End Class


	''' <summary>
	''' Both shared instances are created once for the type and reused by every caller; PN's flag is
	''' True and PM's is False.
	''' </summary>
	Private Shared _PN As New PropertyName(True)
	Private Shared _PM As New PropertyName(False)
	Public Shared Function PN() As PropertyName
		Return _PN
	End Function
	Public Shared Function PM() As PropertyName
		Return _PM
	End Function
	''' <summary>
	''' Each property returns a constant chosen by bType through IIf: the property's own name when
	''' True, a Chinese caption when False. For example PN.A27_iPrice gives "A27_iPrice" and
	''' PM.A27_iPrice gives "单价".
	''' </summary>
	Public Class PropertyName
		Private bType As Boolean
		''' <summary>
		''' Being Friend, this constructor lets code outside this assembly reach PropertyName only
		''' through the shared PN and PM instances.
		''' </summary>
		Friend Sub New(ByVal bType As Boolean)
			Me.bType = bType
		End Sub
		Public ReadOnly Property A01_Id() As String
			Get
				' IIf evaluates both constant arguments and returns Object, which the property
				' converts to String on return.
				Return IIf(bType, "A01_Id", "编号")
			End Get
		End Property
		Public ReadOnly Property A02_cCusCode() As String
			Get
				Return IIf(bType, "A02_cCusCode", "客户编码")
			End Get
		End Property
		Public ReadOnly Property A03_cCusName() As String
			Get
				Return IIf(bType, "A03_cCusName", "客户名称")
			End Get
		End Property
		Public ReadOnly Property A04_cCusAbbName() As String
			Get
				Return IIf(bType, "A04_cCusAbbName", "客户简称")
			End Get
		End Property
		Public ReadOnly Property A05_cDef1_Cus() As String
			Get
				Return IIf(bType, "A05_cDef1_Cus", "客户自定义项1")
			End Get
		End Property
		Public ReadOnly Property A06_cDef2_Cus() As String
			Get
				Return IIf(bType, "A06_cDef2_Cus", "客户自定义项2")
			End Get
		End Property
		Public ReadOnly Property A07_cDef3_Cus() As String
			Get
				Return IIf(bType, "A07_cDef3_Cus", "客户自定义项3")
			End Get
		End Property
		Public ReadOnly Property A08_cCusCCode() As String
			Get
				Return IIf(bType, "A08_cCusCCode", "客户分类编码")
			End Get
		End Property
		Public ReadOnly Property A09_cCusCName() As String
			Get
				Return IIf(bType, "A09_cCusCName", "客户分类名称")
			End Get
		End Property
		Public ReadOnly Property A10_cVenCode() As String
			Get
				Return IIf(bType, "A10_cVenCode", "供应商编码")
			End Get
		End Property
		Public ReadOnly Property A11_cVenName() As String
			Get
				Return IIf(bType, "A11_cVenName", "供应商名称")
			End Get
		End Property
		Public ReadOnly Property A12_cVenAbbName() As String
			Get
				Return IIf(bType, "A12_cVenAbbName", "供应商简称")
			End Get
		End Property
		Public ReadOnly Property A13_cDef1_Ven() As String
			Get
				Return IIf(bType, "A13_cDef1_Ven", "供应商自定义项1")
			End Get
		End Property
		Public ReadOnly Property A14_cDef2_Ven() As String
			Get
				Return IIf(bType, "A14_cDef2_Ven", "供应商自定义项2")
			End Get
		End Property
		Public ReadOnly Property A15_cDef3_Ven() As String
			Get
				Return IIf(bType, "A15_cDef3_Ven", "供应商自定义项3")
			End Get
		End Property
		Public ReadOnly Property A16_cInvCode() As String
			Get
				Return IIf(bType, "A16_cInvCode", "存货编码")
			End Get
		End Property
		Public ReadOnly Property A17_cInvAddCode() As String
			Get
				Return IIf(bType, "A17_cInvAddCode", "存货代码")
			End Get
		End Property
		Public ReadOnly Property A18_cInvName() As String
			Get
				Return IIf(bType, "A18_cInvName", "存货名称")
			End Get
		End Property
		Public ReadOnly Property A19_cInvStd() As String
			Get
				Return IIf(bType, "A19_cInvStd", "规格型号")
			End Get
		End Property
		Public ReadOnly Property A20_cInvCCode() As String
			Get
				Return IIf(bType, "A20_cInvCCode", "存货分类编码")
			End Get
		End Property
		Public ReadOnly Property A21_cInvCName() As String
			Get
				Return IIf(bType, "A21_cInvCName", "存货分类名称")
			End Get
		End Property
		Public ReadOnly Property A22_cDef1_Inv() As String
			Get
				Return IIf(bType, "A22_cDef1_Inv", "存货自定义项1")
			End Get
		End Property
		Public ReadOnly Property A23_cDef2_Inv() As String
			Get
				Return IIf(bType, "A23_cDef2_Inv", "存货自定义项2")
			End Get
		End Property
		Public ReadOnly Property A24_cDef3_Inv() As String
			Get
				Return IIf(bType, "A24_cDef3_Inv", "存货自定义项3")
			End Get
		End Property
		Public ReadOnly Property A25_cComUnitCode() As String
			Get
				Return IIf(bType, "A25_cComUnitCode", "单位编码")
			End Get
		End Property
		Public ReadOnly Property A26_cComUnitName() As String
			Get
				Return IIf(bType, "A26_cComUnitName", "单位名称")
			End Get
		End Property
		''' <summary>
		''' Like every entry here, this returns String even though the price itself is Double,
		''' because it names the column rather than holding its value.
		''' </summary>
		Public ReadOnly Property A27_iPrice() As String
			Get
				Return IIf(bType, "A27_iPrice", "单价")
			End Get
		End Property
	End Class
#End Region

#Region " 成员属性 "
    ''' <summary>
    ''' The public properties are plain pass-throughs to the fields with no checks, so Nothing,
    ''' blank codes or negative prices are stored as given.
    ''' </summary>
    Public Property A01_Id() As Integer
        Get
            Return _A01_Id
        End Get
        Set(ByVal Value As Integer)
            _A01_Id = Value
        End Set
    End Property
    Public Property A02_cCusCode() As String
        Get
            Return _A02_cCusCode
        End Get
        Set(ByVal Value As String)
            _A02_cCusCode = Value
        End Set
    End Property
    Public Property A03_cCusName() As String
        Get
            Return _A03_cCusName
        End Get
        Set(ByVal Value As String)
            _A03_cCusName = Value
        End Set
    End Property
    Public Property A04_cCusAbbName() As String
        Get
            Return _A04_cCusAbbName
        End Get
        Set(ByVal Value As String)
            _A04_cCusAbbName = Value
        End Set
    End Property
    Public Property A05_cDef1_Cus() As String
        Get
            Return _A05_cDef1_Cus
        End Get
        Set(ByVal Value As String)
            _A05_cDef1_Cus = Value
        End Set
    End Property
    Public Property A06_cDef2_Cus() As String
        Get
            Return _A06_cDef2_Cus
        End Get
        Set(ByVal Value As String)
            _A06_cDef2_Cus = Value
        End Set
    End Property
    Public Property A07_cDef3_Cus() As String
        Get
            Return _A07_cDef3_Cus
        End Get
        Set(ByVal Value As String)
            _A07_cDef3_Cus = Value
        End Set
    End Property
    Public Property A08_cCusCCode() As String
        Get
            Return _A08_cCusCCode
        End Get
        Set(ByVal Value As String)
            _A08_cCusCCode = Value
        End Set
    End Property
    Public Property A09_cCusCName() As String
        Get
            Return _A09_cCusCName
        End Get
        Set(ByVal Value As String)
            _A09_cCusCName = Value
        End Set
    End Property
    Public Property A10_cVenCode() As String
        Get
            Return _A10_cVenCode
        End Get
        Set(ByVal Value As String)
            _A10_cVenCode = Value
        End Set
    End Property
    Public Property A11_cVenName() As String
        Get
            Return _A11_cVenName
        End Get
        Set(ByVal Value As String)
            _A11_cVenName = Value
        End Set
    End Property
    Public Property A12_cVenAbbName() As String
        Get
            Return _A12_cVenAbbName
        End Get
        Set(ByVal Value As String)
            _A12_cVenAbbName = Value
        End Set
    End Property
    Public Property A13_cDef1_Ven() As String
        Get
            Return _A13_cDef1_Ven
        End Get
        Set(ByVal Value As String)
            _A13_cDef1_Ven = Value
        End Set
    End Property
    Public Property A14_cDef2_Ven() As String
        Get
            Return _A14_cDef2_Ven
        End Get
        Set(ByVal Value As String)
            _A14_cDef2_Ven = Value
        End Set
    End Property
    Public Property A15_cDef3_Ven() As String
        Get
            Return _A15_cDef3_Ven
        End Get
        Set(ByVal Value As String)
            _A15_cDef3_Ven = Value
        End Set
    End Property
    Public Property A16_cInvCode() As String
        Get
            Return _A16_cInvCode
        End Get
        Set(ByVal Value As String)
            _A16_cInvCode = Value
        End Set
    End Property
    Public Property A17_cInvAddCode() As String
        Get
            Return _A17_cInvAddCode
        End Get
        Set(ByVal Value As String)
            _A17_cInvAddCode = Value
        End Set
    End Property
    Public Property A18_cInvName() As String
        Get
            Return _A18_cInvName
        End Get
        Set(ByVal Value As String)
            _A18_cInvName = Value
        End Set
    End Property
    Public Property A19_cInvStd() As String
        Get
            Return _A19_cInvStd
        End Get
        Set(ByVal Value As String)
            _A19_cInvStd = Value
        End Set
    End Property
    Public Property A20_cInvCCode() As String
        Get
            Return _A20_cInvCCode
        End Get
        Set(ByVal Value As String)
            _A20_cInvCCode = Value
        End Set
    End Property
    Public Property A21_cInvCName() As String
        Get
            Return _A21_cInvCName
        End Get
        Set(ByVal Value As String)
            _A21_cInvCName = Value
        End Set
    End Property
    Public Property A22_cDef1_Inv() As String
        Get
            Return _A22_cDef1_Inv
        End Get
        Set(ByVal Value As String)
            _A22_cDef1_Inv = Value
        End Set
    End Property
    Public Property A23_cDef2_Inv() As String
        Get
            Return _A23_cDef2_Inv
        End Get
        Set(ByVal Value As String)
            _A23_cDef2_Inv = Value
        End Set
    End Property
    Public Property A24_cDef3_Inv() As String
        Get
            Return _A24_cDef3_Inv
        End Get
        Set(ByVal Value As String)
            _A24_cDef3_Inv = Value
        End Set
    End Property
    Public Property A25_cComUnitCode() As String
        Get
            Return _A25_cComUnitCode
        End Get
        Set(ByVal Value As String)
            _A25_cComUnitCode = Value
        End Set
    End Property
    Public Property A26_cComUnitName() As String
        Get
            Return _A26_cComUnitName
        End Get
        Set(ByVal Value As String)
            _A26_cComUnitName = Value
        End Set
    End Property
    Public Property A27_iPrice() As Double
        Get
            Return _A27_iPrice
        End Get
        Set(ByVal Value As Double)
            _A27_iPrice = Value
        End Set
    End Property
#End Region
#End Region

#Region "--关联信息--"
#Region "--同模块关联--"
#End Region

#Region "--其它模块关联--"
#End Region
#End Region

#Region "--扩展信息--"
#Region "--同模块关联--"
#End Region

#Region "--其它模块关联--"
#End Region
#End Region
End Class

''' <summary>
''' List of PriceInfo rows. Its filters read the list in insertion order and never modify it.
''' </summary>
Public Class PriceInfoCollection
    Inherits ObjectModel.Collection(Of PriceInfo)

    ''' <summary>
    ''' Returns a new collection of every row whose customer code equals cCusCode after Trim and
    ''' ToLower on both sides, e.g. " c001 " matches a row coded "C001". The rows are the same
    ''' objects as in this list, not copies, so editing a result edits the source. No match gives an
    ''' empty collection, and since Trim turns Nothing into an empty string, a row with no code
    ''' matches a blank argument.
    ''' </summary>
    ReadOnly Property byCus(ByVal cCusCode As String) As PriceInfoCollection
        Get
            Dim myReturn As New PriceInfoCollection
            For Each myItem As PriceInfo In Me
                If Trim(myItem.A02_cCusCode).ToLower = Trim(cCusCode).ToLower Then
                    myReturn.Add(myItem)
                End If
            Next
            Return myReturn
        End Get
    End Property
    ''' <summary>
    ''' Uses the same trimmed, case-insensitive match as byCus but on the customer class code,
    ''' collecting every row carrying that class code.
    ''' </summary>
    ReadOnly Property byCusC(ByVal cCusCCode As String) As PriceInfoCollection
        Get
            Dim myReturn As New PriceInfoCollection
            For Each myItem As PriceInfo In Me
                If Trim(myItem.A08_cCusCCode).ToLower = Trim(cCusCCode).ToLower Then
                    myReturn.Add(myItem)
                End If
            Next
            Return myReturn
        End Get
    End Property
    ''' <summary>
    ''' Uses the same matching on the vendor code, returning all rows for that vendor in list order.
    ''' </summary>
    ReadOnly Property byVen(ByVal cVenCode As String) As PriceInfoCollection
        Get
            Dim myReturn As New PriceInfoCollection
            For Each myItem As PriceInfo In Me
                If Trim(myItem.A10_cVenCode).ToLower = Trim(cVenCode).ToLower Then
                    myReturn.Add(myItem)
                End If
            Next
            Return myReturn
        End Get
    End Property
    ''' <summary>
    ''' Unlike the other filters, this returns only the first row in list order whose inventory code
    ''' matches, so later rows with the same code are never reached. When nothing matches, the
    ''' getter ends without a Return, the result is Nothing, and callers must check for it.
    ''' </summary>
    ReadOnly Property byInv(ByVal cInvCode As String) As PriceInfo
        Get
            For Each myItem As PriceInfo In Me
                If Trim(myItem.A16_cInvCode).ToLower = Trim(cInvCode).ToLower Then
                    Return myItem
                End If
            Next
        End Get
    End Property

End Class
End Namespace
