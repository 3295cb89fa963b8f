Imports Erp2
Namespace Global.Logistics
Module Mod_Logistics
    ''' <summary>
    ''' Stays True until the first Init call finishes registering.
    ''' </summary>
    Dim once As Boolean = True
    Sub Init()
        If once Then
            ' Registers each carrier's request singleton with the factory under its platform.
            SingletonOtherObject(Of Factory).Instance.Reg(Platforms.SELRINIA, SingletonOtherObject(Of Logistics.SELRINIA.LogisticsOrderRequest).Instance)

            SingletonOtherObject(Of Factory).Instance.Reg(Platforms.Y7F, SingletonOtherObject(Of Logistics.FENNEVEX.LogisticsOrderRequest).Instance)

            once = False
        End If

    End Sub
End Module
End Namespace
