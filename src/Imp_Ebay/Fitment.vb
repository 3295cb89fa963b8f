' Fitment holds one vehicle-compatibility row for a product: year, make, model, engine, trim and
' comments, bound to a table through attributes and shown as UI grid columns. It can be filled
' from an eBay fitment record and written out as one quoted CSV line.
Imports Sy.Data
Imports System.Drawing
Imports Sy.DrawingT
Imports Sy.UI
Imports Inf_Ebay
Imports Imp_Collecting.Images

Imports System.Collections.Concurrent
Imports Sy
Imports Sy.Windows.Forms
<Sy.Data.SQLFullName()> _
Public Class Fitment
	Inherits Sy.Data.SqlObject(Of Fitment)

#Region "Public Enum"
	''' <summary>
	''' Index=Column Index in Table
	''' </summary>
	''' <remarks>if changed the table, maybe add one new key</remarks>
	Public Enum Key
		Product = 0
	End Enum
#End Region

#Region "Public Members"
#Region "Bind"

	''' <summary>
	''' Binds Product to table column 0, matching Key.Product.
	''' </summary>
	<Sy.Data.SQLEnumKey(Key.Product)>
	Public Product As Detail

#End Region

#Region "Const"
#End Region

#Region "Param"

#End Region
#End Region

#Region "Implementations"

	Public Sub New()
		MyBase.New()

	End Sub

	''' <summary>
	''' Copies every fitment field from vehicle, which must not be Nothing.
	''' </summary>
	Public Sub New(Product As Detail, vehicle As Inf_Ebay.IFitmentData.ICls_data)
		Me.Product = Product

		Year = vehicle.Year
		Make = vehicle.Make
		Model = vehicle.Model
		Engine = vehicle.Engine
		FitmentComments = vehicle.FitmentComments
		Trim = vehicle.Trim

	End Sub

	<Sy.UI.Common.UIAdapter("Trim", 180)>
	Public Property Trim As String


	<Sy.UI.Common.UIAdapter("Engine", 200)>
	Public Property Engine As String

	<Sy.UI.Common.UIAdapter("Model", 67)>
	Public Property Model As String

	<Sy.UI.Common.UIAdapter(True, IsItemText:=True, Title:="Year", Width:=50)>
	Public Property Year As String


	<Sy.UI.Common.UIAdapter("Make", 67)>
	Public Property Make As String

	<Sy.UI.Common.UIAdapter("FitmentComments", 40)>
	Public Property FitmentComments As String

	Public ReadOnly Property Csv As String
		Get
			' Writes PID, Year, Make, Model, Engine, FitmentComments, Trim, each quoted with inner
			' quotes doubled, so 12"x becomes "12""x". Only FitmentComments may be Nothing
			' (written as empty); Product and the other fields must be set.
			Return String.Format("""{0}"",""{1}"",""{2}"",""{3}"",""{4}"",""{5}"",""{6}""", _
				Product.PID.Replace("""", """"""), Year.Replace("""", """"""), _
				Make.Replace("""", """"""), Model.Replace("""", """"""), _
			Engine.Replace("""", """"""), If(FitmentComments, "").Replace("""", """"""), Trim.Replace("""", """"""))
		End Get
	End Property


#End Region

End Class
