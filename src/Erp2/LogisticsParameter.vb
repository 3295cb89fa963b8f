Imports Sy.Data

Public Class LogisticsParameter : Inherits JsonObject

	''' <summary>
	''' 参数ID
	''' </summary>
	Public Property ID As Integer
	''' <summary>
	''' 自定义名字
	''' </summary>
	Public Property CustomizeName As String
	''' <summary>
	''' 官方名字
	''' </summary>
	Public Property Name As String
	''' <summary>
	''' 会话所使用的标签
	''' </summary>
	Public Property Sign As String
	''' <summary>
	''' 备注
	''' </summary>
	Public Property Remark As String

	Public ReadOnly Property Platform As Logistics.Platforms
		Get
			Dim value As Logistics.Platforms
			' Sign is parsed again on every read, case-sensitively, and numeric text also parses,
			' so "2" yields value 2 even if no member defines it.
			If [Enum].TryParse(Of Logistics.Platforms)(Me.Sign, value) = False Then
				' On failure, including a Nothing Sign, the box appears on each read and no
				' exception is raised, so the zero default is returned.
				MsgBox("服务器配置出错,请联系客服或管理员。", vbOKOnly, "致命错误")
			End If
			Return value
		End Get
	End Property

	''' <summary>
	''' 参数所使用的数据
	''' </summary>
	Public Property Data As String

	Public Overrides Function ToString() As String
		Return Me.CustomizeName
	End Function

End Class
