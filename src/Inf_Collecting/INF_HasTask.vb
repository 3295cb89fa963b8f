''' <summary>An object that belongs to a collect task.</summary>
Public Interface INF_HasTask
    Property Task As Model_Task
End Interface
