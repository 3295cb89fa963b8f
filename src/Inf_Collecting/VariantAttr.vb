''' <summary>
''' One variant combination: its values, one per attribute, each value's index within its attribute
''' (IDS), and one combined ID. The Attrs constructor fills IDS and computes ID only when every
''' attribute has a value. Otherwise ID stays 0 until AddAttrValue completes the list and CalcID
''' runs. GetIDSFromID reverses CalcID, and both need Attrs in the same order.
''' </summary>
Public Class VariantAttr


    Public SID As String
    Public Value As List(Of String)
    Public Property ID As Integer
    ''' <summary>
    ''' 缓存一个组合规格的IDs，不是子规格的ID
    ''' </summary>
    ''' <remarks></remarks>
    Public IDS As List(Of Integer)
    ''' <summary>
    ''' 分组的多个规格值显示的图片
    ''' </summary>
    ''' <remarks></remarks>
    Public Images As List(Of String)
    ''' <summary>
    ''' 价格，1-2
    ''' </summary>
    ''' <remarks></remarks>
    Public Price As String

    Public Sub New()
    End Sub
    Private Sub New(SID As String, Value As List(Of String), Images As List(Of String), Price As String)
        ' Both public constructors with arguments pass through here, so a Nothing Value throws.
        If Value Is Nothing Then Throw New ArgumentNullException("Values")
        Me.SID = SID
        Me.Value = Value
        Me.Images = Images
        Me.Price = Price
    End Sub
    ''' <summary>
    ''' 多属性规格组合，初始化用
    ''' </summary>
    ''' <param name="SID">显示规格组合的sid，用-连接的属性(2-3)</param>
    ''' <param name="Attrs">所有的属性 必须完全按照Attributes顺序，用于计算唯一ID。</param>
    Public Sub New(SID As String, Value As List(Of String), Attrs As List(Of Attribute), Images As List(Of String), Price As String)
        Me.New(SID, Value, Images, Price)
        IDS = New List(Of Integer)
        AutoFullIDS(Attrs)
        If Value.Count = Attrs.Count Then
            CalcID(Attrs)
        End If
    End Sub
    ''' <summary>
    ''' 多属性规格组合 从数据库中还原
    ''' </summary>
    ''' <param name="SID">显示规格组合的sid，用-连接的属性(2-3)</param>
    ''' <param name="IDS">这个规格组合的子规格的ID 顺序不可变</param>
    Public Sub New(SID As String, Value As List(Of String), IDS As List(Of Integer), Images As List(Of String), Price As String)
        Me.New(SID, Value, Images, Price)
        ' The given IDS list is stored as is, not copied, and ID is not computed.
        Me.IDS = IDS
    End Sub

    ''' <summary>
    ''' Treats IDS as a mixed-radix number with the last attribute least significant, skipping
    ''' attributes that have no values. With 3 colors and 4 sizes, IDS [2,1] gives 1*1 + 2*4 = 9.
    ''' </summary>
    Public Sub CalcID(Attrs As List(Of Attribute))
        Dim lOneID As Integer = 1
        Dim nCount As Integer = 0
        For i = Attrs.Count - 1 To 0 Step -1

            Dim oneAttr = Attrs(i)
            Dim oneIndex = IDS(i)
            If oneAttr.Values.Count > 0 Then
                nCount += oneIndex * lOneID
                lOneID = lOneID * oneAttr.Values.Count
            End If
        Next
        ID = nCount
    End Sub

    ''' <summary>
    ''' 通過ID求單個規格信息
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetIDSFromID(ID As Integer, Attrs As List(Of Attribute)) As Integer()
        Dim lst = New List(Of Integer)
        Dim cheng As New List(Of Integer)
        Dim lOneID As Integer = 1
        cheng.Add(lOneID)
        ' For counts [3,4] the weights are [1,4]. Dividing from the largest weight down, ID 9
        ' gives 9\4 = 2 remainder 1, then 1, so the result is [2,1].
        For i = Attrs.Count - 1 To 1 Step -1
            lOneID = lOneID * Attrs(i).Values.Count
            cheng.Add(lOneID)
        Next

        For j = cheng.Count - 1 To 0 Step -1
            Dim c = cheng(j)
            Dim n = ID \ c
            ID = ID - (n * c)
            lst.Add(n)
        Next
        Return lst.ToArray
    End Function
    ''' <summary>
    ''' IDS must already exist, so this fails on an instance made with the empty constructor.
    ''' </summary>
    Public Sub AddAttrValue(oneAttrkv As Attribute, value As String)
        Me.Value.Add(value)
        Me.IDS.Add(oneAttrkv.GetIndex(value))
    End Sub
    Public Overrides Function ToString() As String
        If IDS IsNot Nothing AndAlso IDS.Count > 0 Then
            Return String.Join(",", IDS)
        End If
        Return "Null Attrs"
    End Function

#Region "初始化"

    Private Sub AutoFullIDS(Attrs As List(Of Attribute))
        For j = 0 To Value.Count - 1
            Dim oneAttr = Attrs(j)
            IDS.Add(oneAttr.GetIndex(Value(j)))
        Next
    End Sub

    Public Function Clone() As VariantAttr
        ' MemberwiseClone copies references, so Value and IDS are replaced with new lists to let
        ' the clone change them independently; Images stays shared with the original.
        Dim vattr = DirectCast(Me.MemberwiseClone, VariantAttr)
        Dim values As New List(Of String)
        values.AddRange(Value)
        vattr.Value = values
        Dim idList As New List(Of Integer)
        idList.AddRange(IDS)
        vattr.IDS = idList
        Return vattr
    End Function

#End Region
End Class
