Option Strict Off
Option Explicit On

Imports LanviTo.VB6CommonM

''' <summary>
''' QBOECompRegistryAR has no bounds, so it stays Nothing until assigned.
''' </summary>
Module VB6ToNet
	'UPGRADE_ISSUE: No Dimension statement found for element: QBOECompRegistryAR
	Public QBOECompRegistryAR(,) As String
	Public OPTindex As Short
End Module
