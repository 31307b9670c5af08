' Scheduler-wide types and shared routines of the practice-management framework.
Namespace SchedulerGlobals
    Partial Public Module globals
    End Module
End Namespace
