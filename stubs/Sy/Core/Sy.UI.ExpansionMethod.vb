' Stand-in for the in-house framework Sy: extension methods for windows.
Imports System.Runtime.CompilerServices

Namespace Sy.UI
    Public Module ExpansionMethod
        ''' <summary>
        ''' When the variable holds no window (Nothing or a disposed one), fills it with what create
        ''' gives; returns what it holds then.
        ''' </summary>
        <Extension>
        Public Function IsNull(Of T As System.ComponentModel.Component)(ByRef obj As T, create As Func(Of T)) As T
            Dim control = TryCast(obj, System.Windows.Forms.Control)
            If obj Is Nothing OrElse (control IsNot Nothing AndAlso control.IsDisposed) Then obj = create()
            Return obj
        End Function
    End Module
End Namespace
