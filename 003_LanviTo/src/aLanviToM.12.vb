Option Strict Off
Option Explicit On

Partial Module aLanviToM
    ''' <summary>
    ''' Edition levels held in thisPV; the numbers are the pvLevelsAR slots set in HouseKeeper
    ''' (aLanviToM.2). pvTrialMaxAR(Free) is the Free/Trial row limit.
    ''' </summary>
    Public Enum PVersion
        Trial = 0           ' Expired Trial
        Free = 1            ' *FREE*
        Lite = 2
        Standard = 3
        Silver = 5
        ProfessionalPromo = 6
        Professional = 7    ' Gold
        Enterprise = 8      ' Platinum
        Diamond = 9
    End Enum
    ''' <summary>The levels some features start at: payables (bills, checks) 5, pools 8.</summary>
    Public Enum ProductVersionEnum
        pvPayables = PVersion.Silver
        pvVersion7 = PVersion.Professional
        pvPool = PVersion.Enterprise
    End Enum
    Public Enum PV_Level
        pvProf = PVersion.Professional
    End Enum
    ''' <summary>Level of the external output file and program (the Platinum features).</summary>
    Public Const PVQBPro As Short = PVersion.Enterprise

    ''' <summary>The product's title, from the assembly information, else the Product name.</summary>
    Public ReadOnly Property ProductTitle As String
        Get
            If My.Application.Info.Title <> "" Then Return My.Application.Info.Title
            Return Product
        End Get
    End Property

    ''' <summary>Slots of TheServAmtsDblAR beside the per-service totals: base contract 5, lease 9.</summary>
    Public Enum ServCol
        Cntrct = 5
        Lease = 9
    End Enum

    ''' <summary>
    ''' The combos of one service (meter tier) in cboItemsListOf and cboClassListOf, in the order
    ''' the frmMain.4 builders add them; SVC is their number, the size of one service's set.
    ''' </summary>
    Public Enum ChargeType
        Base
        Usage
        Over
        Sup
        Serv
        War
        SVC
    End Enum
    ''' <summary>The combo within a service's set that a usage-billed line takes its item from.</summary>
    Public Enum FreqOption
        Contract = ChargeType.Base
        Billing = ChargeType.Usage
    End Enum

    ''' <summary>
    ''' DoingFileTypeAR slots read by name. Binder is the serial-number-heading sheet, whose
    ''' layout check (frmMain.35) already sets RowStart.
    ''' </summary>
    Public Enum EnumFileType
        Binder = DoingFileTypeEn.Axess
    End Enum
End Module
