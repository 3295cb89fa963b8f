''' <summary> 无参数的操作 </summary>
Public Delegate Sub PlainAction()

''' <summary> 带一个参数的操作 </summary>
Public Delegate Sub NameAction(Of T)(arg As T)
