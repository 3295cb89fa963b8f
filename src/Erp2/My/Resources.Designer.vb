Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  The program's images (My\Resources.resx, embedded as Erp2.Resources).
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Erp2.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property H5_D() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("H5_D", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property H5_E() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("H5_E", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property H5_N() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("H5_N", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property H6_D() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("H6_D", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property H6_E() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("H6_E", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property H6_N() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("H6_N", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Head1_D() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Head1_D", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Head1_E() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Head1_E", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Head1_N() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Head1_N", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Head2_D() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Head2_D", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Head2_E() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Head2_E", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Head2_N() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Head2_N", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Head3_D() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Head3_D", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Head3_E() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Head3_E", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Head3_N() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Head3_N", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("menu6", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu6_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("menu6_1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu6_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("menu6_2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Icon_2019010501() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Icon_2019010501", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
