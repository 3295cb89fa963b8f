Imports Inf_Collecting
Imports SY.Data
Imports Sy
Imports Sy.Collections
Imports Sy.Data.SQLite.SQLite
Imports Sy.Extension

''' <summary>
''' Shared state for the whole app: configuration defaults, cached form references, the server
''' client and the database handle. Fields here live for the whole process.
''' </summary>
Public Module Mod_GlobalVariables

    Public _Lv_Prodct As System.Windows.Forms.ListView

    ''' <summary>
    ''' Computed once, when the module first initializes, as a Config folder under the application
    ''' path.
    ''' </summary>
    Public ConfigPath As String = System.IO.Path.Combine(Sy.Environment.AppPath, "Config")
    Public MaxValue As Long = 10
    Public Property TimeIntervalMin As Long = 60
    Public Property Config_Interval As Integer = 0
    Public Property Config_ThreadCount As Integer = 10

    ''' <summary>
    ''' Caches the default instance of Frm_ErpWeb on the first read; every later read returns that
    ''' same cached object rather than asking for the default instance again.
    ''' </summary>
    Friend ReadOnly Property Global_Frm_ErpWeb As Frm_ErpWeb
        Get
            If MGlobal_Frm_ErpWeb Is Nothing Then
                MGlobal_Frm_ErpWeb = Frm_ErpWeb
            End If
            Return MGlobal_Frm_ErpWeb
        End Get
    End Property
    Dim MGlobal_Frm_ErpWeb As Frm_ErpWeb
    Friend Property Global_Frm_Main As Frm_Main
    Friend Property Global_Frm_Browser As Frm_Browser
    Friend Property Global_Frm_DataView As Frm_DataView
    Friend Property Global_Frm_Collecter As Frm_Collecter
    Friend Property Global_Frm_Logistics As Frm_Logistics

    Friend Property Global_PrirezoCommunication As Erp_ServerV1

    ''' <summary>
    ''' Shared database handle, typed as the abstract Abs_SQL.
    ''' </summary>
    Friend Property DB As Abs_SQL
End Module
