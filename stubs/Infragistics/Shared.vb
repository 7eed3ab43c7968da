' Stand-in for the Infragistics libraries: only the members that SyveRen calls, on plain Windows Forms.
Namespace Infragistics.Shared
End Namespace
