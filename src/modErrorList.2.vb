' Defines public error numbers, each an offset added to vbObjectError, so they can be raised
' through Err.Raise and tested against Err.Number. The offsets fall into bands. 5000–5045 covers
' the Modem, Network and Connection headings. 5200–5929 covers operations, and most of its
' hundred-blocks share one two-digit layout per object kind. 25016–25053 covers the Executive and
' Panel headings. The last constant is written as a literal rather than as an offset.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Module members are visible without qualification across the project. A new constant therefore
''' needs both a name and an offset that are not already used here.
''' </summary>
Module modErrorList
	
	'Constants for more specific error descriptions
	'----------------------------------------- Modem Errors----------------------------
	Public Const ERR_INVALID_PASSCODE As Integer = vbObjectError + 5000
	''' <summary>
	''' vbObjectError is -2147221504, so ERR_INVALID_PASSCODE evaluates to -2147216504 and this
	''' constant to -2147216503. Subtracting vbObjectError from Err.Number gives back the offset
	''' 5001.
	''' </summary>
	Public Const ERR_CONNECTION_TERMINATED As Integer = vbObjectError + 5001
	Public Const ERR_HEARTBEAT_STUCK As Integer = vbObjectError + 5002
	Public Const ABORT_CONNECTION As Integer = vbObjectError + 5003
	Public Const ERR_MODEMPREDIAL As Integer = vbObjectError + 5004
	Public Const ERR_MODEMRESET As Integer = vbObjectError + 5005
	Public Const ERR_NAK_RESPONSE As Integer = vbObjectError + 5006
	Public Const ERR_ERRORINSYNC As Integer = vbObjectError + 5007
	Public Const ERR_INVALID_RPSINDEX As Integer = vbObjectError + 5008
	Public Const ERR_INVALID_EVENTLOG As Integer = vbObjectError + 5009
	Public Const ERR_PORTPREP As Integer = vbObjectError + 5010
	Public Const ERR_MODEM_COMMUNICATE As Integer = vbObjectError + 5011
	Public Const ERR_ADDSTATUS As Integer = vbObjectError + 5012
	Public Const ERR_NOCARRIER As Integer = vbObjectError + 5013
	Public Const ERR_MODEM_INIT As Integer = vbObjectError + 5014
	Public Const NOT_YET As Integer = vbObjectError + 5015
	Public Const NO_LOCAL_CONNECTION As Integer = vbObjectError + 5016
    Public Const ERR_DATALOCK_NOMATCH As Integer = vbObjectError + 5017
    Public Const ERR_BADPANEL_TYPES As Integer = vbObjectError + 5018
    Public Const HANGUP_CALLBACK As Integer = vbObjectError + 5019
    Public Const ERR_CONNECTION_NOT_ESTABLISHED As Integer = vbObjectError + 5020
    ''' <summary>
    ''' ERR_NOPHONE ends the Modem group at 5021. The Network group starts at 5022 with no gap, so a
    ''' new modem error cannot take 5022 without a collision.
    ''' </summary>
    Public Const ERR_NOPHONE As Integer = vbObjectError + 5021

    '----------------------------------------- Network Errors----------------------------
    Public Const ERR_PANELNOTRESPONDING As Integer = vbObjectError + 5022
	''' <summary>
	''' Network offsets run from 5022 to 5035 in the order they are listed. Err.Number holds only
	''' the number, so the group is known from the offset range.
	''' </summary>
	Public Const ERR_EVENTHANGUP As Integer = vbObjectError + 5023
	''' <summary>
	''' This constant, at offset 5024, is a different value from ERR_INVALID_CHECKSUM at the bottom
	''' of the module, even though the names differ only by an underscore.
	''' </summary>
	Public Const ERR_INVALIDCHECKSUM As Integer = vbObjectError + 5024
	Public Const ERR_NAKSEXCEEDED As Integer = vbObjectError + 5025
	Public Const ERR_WAITFORCHAR As Integer = vbObjectError + 5026
	Public Const ERR_BAD_TRANSACTION As Integer = vbObjectError + 5027
	Public Const ERR_WAITSYNC As Integer = vbObjectError + 5028
	Public Const ERR_BUSY_SIGNAL As Integer = vbObjectError + 5029
	Public Const ERR_SOCKCOMMUNICATION As Integer = vbObjectError + 5030
	Public Const ERR_TIMEOUT As Integer = vbObjectError + 5031
	Public Const ERR_PORTINUSE As Integer = vbObjectError + 5032
	Public Const ERR_INVALIDHOST As Integer = vbObjectError + 5033
    ''' <summary>
    ''' Callers must use this exact spelling of the name.
    ''' </summary>
    Public Const ERR_INCOMINGRINGINGNG As Integer = vbObjectError + 5034
	Public Const ERR_MODEM_BUSY As Integer = vbObjectError + 5035
	'----------------------------------------- Connection Errors----------------------------
	Public Const ERR_INACTIVITY_TIMEOUT As Integer = vbObjectError + 5036
	''' <summary>
	''' The Connection group continues the same sequence from 5036 to 5045. This makes 5000–5045 one
	''' unbroken block across three headings.
	''' </summary>
	Public Const ERR_CHAR_TIMEOUT As Integer = vbObjectError + 5037
	Public Const ERR_NOPANELACCT As Integer = vbObjectError + 5038
	Public Const ERR_UNATTENDED As Integer = vbObjectError + 5039
    Public Const ERR_ENHANCED_TIMEOUT As Integer = vbObjectError + 5040
    Public Const ERR_INVALID_REMOTECODE As Integer = vbObjectError + 5041
    Public Const ERR_INVALID_AGENCYCODE As Integer = vbObjectError + 5042
    Public Const ERR_BUFFERSIZE_OVERFLOW As Integer = vbObjectError + 5043
    ''' <summary>
    ''' The two 7240_SPA variants take the consecutive offsets 5044 and 5045. ERR_BADPANEL_TYPES, at
    ''' 5018, is a separate number.
    ''' </summary>
    Public Const ERR_BADPANEL_TYPE_7240_SPA As Integer = vbObjectError + 5044
    Public Const ERR_BADPANEL_TYPE_7240_SPA2 As Integer = vbObjectError + 5045

    '----------------------------------------- Panel Errors-----------------------------------
    Public Const ERR_PUT_PANEL_PMFU As Integer = vbObjectError + 25036
    ''' <summary>
    ''' Panel offsets start at 25036, directly after 25035, the top of the Executive group, even
    ''' though Executive is listed later. vbObjectError + 25036 evaluates to -2147196468.
    ''' </summary>
    Public Const ERR_INVALID_PMFU As Integer = vbObjectError + 25037
    Public Const ERR_INVALID_MSG_LEN As Integer = vbObjectError + 25038
    Public Const ERR_INVALID_CMD As Integer = vbObjectError + 25039
    Public Const ERR_INVALID_CMD_MOD As Integer = vbObjectError + 25040
    ''' <summary>
    ''' Offset 25041 is skipped between ERR_INVALID_CMD_MOD (25040) and this constant, and 25048 is
    ''' skipped before ERR_POINT_UNBYPASSED. This module defines neither value.
    ''' </summary>
    Public Const ERR_POINT_NOT_BYPASSABLE As Integer = vbObjectError + 25042
    Public Const ERR_INVALID_CRC16_CHK As Integer = vbObjectError + 25043
    Public Const ERR_INVALID_MSG_HEADER As Integer = vbObjectError + 25044
    Public Const ERR_INVALID_SESSION_ID As Integer = vbObjectError + 25045
    Public Const ERR_INVALID_DATA As Integer = vbObjectError + 25046
    Public Const ERR_SETTING_CHIME As Integer = vbObjectError + 25047
    Public Const ERR_POINT_UNBYPASSED As Integer = vbObjectError + 25049
    Public Const ERR_INVALID_CHALLENGE As Integer = vbObjectError + 25050
    Public Const ERR_INVALID_HVKEY As Integer = vbObjectError + 25051
    Public Const ERR_INVALID_APPLICATION_ID As Integer = vbObjectError + 25052
    ''' <summary>
    ''' At 25053 this is the highest offset here; it evaluates to -2147196451, well inside the
    ''' Integer range.
    ''' </summary>
    Public Const ERR_ACCESS_DENIED As Integer = vbObjectError + 25053

    '----------------------------------------- Operator Errors-----------------------------------
    Public Const ERR_PIFGETPARAM As Integer = vbObjectError + 5200
    ''' <summary>
    ''' The Operator group uses 5200–5202, and the Diagnostic group continues at 5203, so both
    ''' headings share the 5200 hundred-block.
    ''' </summary>
    Public Const ERR_CUSTOMDISPLAY As Integer = vbObjectError + 5201
    Public Const ERR_DATETIMEDISPLAY As Integer = vbObjectError + 5202

    '----------------------------------------- Diagnostic Errors-----------------------------------
    Public Const ERR_GETDIAGCURRENT As Integer = vbObjectError + 5203
    ''' <summary>
    ''' ERR_UPDATEDIAG (5204) is a separate value from the per-object ERR_UPDATEDIAG constants in
    ''' the 5500 block.
    ''' </summary>
    Public Const ERR_UPDATEDIAG As Integer = vbObjectError + 5204
    Public Const ERR_REFRESHDIAG As Integer = vbObjectError + 5205
    Public Const ERR_DISPLAYDIAG As Integer = vbObjectError + 5206

    '----------------------------------------- Executive Errors-----------------------------------
    Public Const ERR_FACTDEF As Integer = vbObjectError + 25016
    ''' <summary>
    ''' Executive offsets 25016–25035 sit numerically below the Panel group. Several names here look
    ''' like constants in the 5700 block but have different values, e.g.
    ''' ERR_SENDREQPOINTTROUBLESTATUS at 25020 and ERR_SENDREQPOINTSTATUS at 5701.
    ''' </summary>
    Public Const ERR_FACTDEFACK As Integer = vbObjectError + 25017
    Public Const ERR_SENDREQFIREBELLSTATUS As Integer = vbObjectError + 25018
    Public Const ERR_SENDREQUNACKPOINTSSTATUS As Integer = vbObjectError + 25019
    Public Const ERR_SENDREQPOINTTROUBLESTATUS As Integer = vbObjectError + 25020
    Public Const ERR_SENDREQPOINTBYSTATUS As Integer = vbObjectError + 25021
    Public Const ERR_SENDREQPOINTTAMPSTATUS As Integer = vbObjectError + 25022
    Public Const ERR_SENDREQCHIMESTATUS As Integer = vbObjectError + 25023
    Public Const ERR_SENDREQPOINTLOWBATSTATUS As Integer = vbObjectError + 25024
    Public Const ERR_SENDREQPOINTELECSTATUS As Integer = vbObjectError + 25025
    Public Const ERR_SENDREQPOINTBATTSTATUS As Integer = vbObjectError + 25026
    ''' <summary>
    ''' ERR_SENDREQPOINTTRBLESTATUS (25027) and ERR_SENDREQPOINTTROUBLESTATUS (25020) are two
    ''' constants with different values.
    ''' </summary>
    Public Const ERR_SENDREQPOINTTRBLESTATUS As Integer = vbObjectError + 25027
    Public Const ERR_SENDREQPOINTEXTPOWSTATUS As Integer = vbObjectError + 25028
    Public Const ERR_SENDREQOUTPUTBATTSTATUS As Integer = vbObjectError + 25029
    Public Const ERR_SENDREQOUTPUTEXTPWRSTATUS As Integer = vbObjectError + 25030
    Public Const ERR_SENDREQOUTPUTSTATE As Integer = vbObjectError + 25031
    Public Const ERR_SENDREQCONCENSTATUS As Integer = vbObjectError + 25032
    Public Const ERR_SENDREQWIREDPOINTEXPSTATUS As Integer = vbObjectError + 25033
    Public Const ERR_SENDREQWSNHUBSTATUS As Integer = vbObjectError + 25034
    Public Const ERR_SENDREQCONSTATUS As Integer = vbObjectError + 25035

    '----------------------------------------- Database Maintenance Errors-----------------------------------
    Public Const ERR_DEFINEPANELPNL As Integer = vbObjectError + 5300
    ''' <summary>
    ''' The 5300 through 5800 blocks each use the same last two digits for each object kind: 00
    ''' panel, 01 point, 02 area, 03 output, 04 SDI, 05 NACRNAC, 06 bus, 07 relay, 08 mux, 09
    ''' partition, 10 zone, 11 doors, 12 options, 13 system control, 14 master zone, 15 expanded
    ''' points, 16 area options, 17 keypad options, 18 flags.
    ''' </summary>
    Public Const ERR_DEFINEPOINTPNL As Integer = vbObjectError + 5301
    Public Const ERR_DEFINEAREAPNL As Integer = vbObjectError + 5302
    Public Const ERR_DEFINEOUTPUTPNL As Integer = vbObjectError + 5303
    Public Const ERR_DEFINESDIPNL As Integer = vbObjectError + 5304
    Public Const ERR_DEFINENACRNACPNL As Integer = vbObjectError + 5305
    Public Const ERR_DEFINEBUSPNL As Integer = vbObjectError + 5306
    Public Const ERR_DEFINERELAYPNL As Integer = vbObjectError + 5307
    Public Const ERR_DEFINEMUXPNL As Integer = vbObjectError + 5308
    Public Const ERR_DEFINEPARTITIONPNL As Integer = vbObjectError + 5309
    ''' <summary>
    ''' Zone takes slot 10 in each of these blocks. So this constant is 5310 and ERR_READZONESTATUS
    ''' is 5610, and Err.Number - vbObjectError - 5300 gives 10 here.
    ''' </summary>
    Public Const ERR_DEFINEZONEPNL As Integer = vbObjectError + 5310
    Public Const ERR_DEFINEDOORSPNL As Integer = vbObjectError + 5311
    Public Const ERR_DEFINEOPTIONSPNL As Integer = vbObjectError + 5312
    Public Const ERR_DEFINESYSTEMCONTROLPNL As Integer = vbObjectError + 5313
    Public Const ERR_DEFINEMASTERZONEPNL As Integer = vbObjectError + 5314
    Public Const ERR_DEFINEEXPANDEDPOINTSPNL As Integer = vbObjectError + 5315
    Public Const ERR_DEFINEAREAOPTIONSPNL As Integer = vbObjectError + 5316
    Public Const ERR_DEFINEKEYPADOPTIONSPNL As Integer = vbObjectError + 5317
    ''' <summary>
    ''' Slot 18 ends this block. New object kinds placed at 19 or above keep the shared layout
    ''' intact.
    ''' </summary>
    Public Const ERR_DEFINEFLAGSPNL As Integer = vbObjectError + 5318

    '----------------------------------------- Status Display Errors-----------------------------------
    Public Const ERR_DISPLAYPANELSTATUS As Integer = vbObjectError + 5400
    ''' <summary>
    ''' Status Display mirrors the Define block one hundred higher: ERR_DISPLAYPOINTSTATUS is 5401
    ''' and ERR_DEFINEPOINTPNL is 5301. Adding 100 therefore maps a constant to the same object kind
    ''' in the next block.
    ''' </summary>
    Public Const ERR_DISPLAYPOINTSTATUS As Integer = vbObjectError + 5401
    Public Const ERR_DISPLAYAREASTATUS As Integer = vbObjectError + 5402
    Public Const ERR_DISPLAYOUTPUTSTATUS As Integer = vbObjectError + 5403
    Public Const ERR_DISPLAYSDISTATUS As Integer = vbObjectError + 5404
    Public Const ERR_DISPLAYNACRNACSTATUS As Integer = vbObjectError + 5405
    Public Const ERR_DISPLAYBUSSTATUS As Integer = vbObjectError + 5406
    Public Const ERR_DISPLAYRELAYSTATUS As Integer = vbObjectError + 5407
    Public Const ERR_DISPLAYMUXSTATUS As Integer = vbObjectError + 5408
    Public Const ERR_DISPLAYPARTITIONSTATUS As Integer = vbObjectError + 5409
    Public Const ERR_DISPLAYZONESTATUS As Integer = vbObjectError + 5410
    Public Const ERR_DISPLAYDOORSSTATUS As Integer = vbObjectError + 5411
    Public Const ERR_DISPLAYOPTIONSSTATUS As Integer = vbObjectError + 5412
    Public Const ERR_DISPLAYSYSTEMCONTROLSTATUS As Integer = vbObjectError + 5413
    Public Const ERR_DISPLAYMASTERZONESTATUS As Integer = vbObjectError + 5414
    Public Const ERR_DISPLAYEXPANDEDPOINTSSTATUS As Integer = vbObjectError + 5415
    Public Const ERR_DISPLAYAREAOPTIONSSTATUS As Integer = vbObjectError + 5416
    Public Const ERR_DISPLAYKEYPADOPTIONSSTATUS As Integer = vbObjectError + 5417
    Public Const ERR_DISPLAYFLAGSTATUS As Integer = vbObjectError + 5418

    '----------------------------------------- Update Diagnostics Errors-----------------------------------
    Public Const ERR_UPDATEDIAGPANEL As Integer = vbObjectError + 5500
    ''' <summary>
    ''' Update Diagnostics stops at slot 17 (keypad options), so no constant here uses 5518, the
    ''' flags slot.
    ''' </summary>
    Public Const ERR_UPDATEDIAGPOINT As Integer = vbObjectError + 5501
    Public Const ERR_UPDATEDIAGAREA As Integer = vbObjectError + 5502
    Public Const ERR_UPDATEDIAGOUTPUT As Integer = vbObjectError + 5503
    Public Const ERR_UPDATEDIAGSDI As Integer = vbObjectError + 5504
    Public Const ERR_UPDATEDIAGNACRNAC As Integer = vbObjectError + 5505
    Public Const ERR_UPDATEDIAGBUS As Integer = vbObjectError + 5506
    Public Const ERR_UPDATEDIAGRELAY As Integer = vbObjectError + 5507
    Public Const ERR_UPDATEDIAGMUX As Integer = vbObjectError + 5508
    Public Const ERR_UPDATEDIAGPARTITION As Integer = vbObjectError + 5509
    Public Const ERR_UPDATEDIAGZONE As Integer = vbObjectError + 5510
    Public Const ERR_UPDATEDIAGDOORS As Integer = vbObjectError + 5511
    Public Const ERR_UPDATEDIAGOPTIONS As Integer = vbObjectError + 5512
    Public Const ERR_UPDATEDIAGSYSTEMCONTROL As Integer = vbObjectError + 5513
    Public Const ERR_UPDATEDIAGMASTERZONE As Integer = vbObjectError + 5514
    Public Const ERR_UPDATEDIAGEXPANDEDPOINTS As Integer = vbObjectError + 5515
    Public Const ERR_UPDATEDIAGAREAOPTIONS As Integer = vbObjectError + 5516
    Public Const ERR_UPDATEDIAGKEYPADOPTIONS As Integer = vbObjectError + 5517


    '----------------------------------------- Read Status Errors-----------------------------------
    Public Const ERR_READPANELSTATUS As Integer = vbObjectError + 5600
    ''' <summary>
    ''' Read Status fills slots 00 through 18, as the Define and Status Display blocks do. For
    ''' example, ERR_READAREASTATUS is vbObjectError + 5602, which evaluates to -2147215902.
    ''' </summary>
    Public Const ERR_READPOINTSTATUS As Integer = vbObjectError + 5601
    Public Const ERR_READAREASTATUS As Integer = vbObjectError + 5602
    Public Const ERR_READOUTPUTSTATUS As Integer = vbObjectError + 5603
    Public Const ERR_READSDISTATUS As Integer = vbObjectError + 5604
    Public Const ERR_READNACRNACSTATUS As Integer = vbObjectError + 5605
    Public Const ERR_READBUSSTATUS As Integer = vbObjectError + 5606
    Public Const ERR_READRELAYSTATUS As Integer = vbObjectError + 5607
    Public Const ERR_READMUXSTATUS As Integer = vbObjectError + 5608
    Public Const ERR_READPARTITIONSTATUS As Integer = vbObjectError + 5609
    Public Const ERR_READZONESTATUS As Integer = vbObjectError + 5610
    Public Const ERR_READDOORSSTATUS As Integer = vbObjectError + 5611
    Public Const ERR_READOPTIONSSTATUS As Integer = vbObjectError + 5612
    Public Const ERR_READSYSTEMCONTROLSTATUS As Integer = vbObjectError + 5613
    Public Const ERR_READMASTERZONESTATUS As Integer = vbObjectError + 5614
    Public Const ERR_READEXPANDEDPOINTSSTATUS As Integer = vbObjectError + 5615
    Public Const ERR_READAREAOPTIONSSTATUS As Integer = vbObjectError + 5616
    Public Const ERR_READKEYPADOPTIONSSTATUS As Integer = vbObjectError + 5617
    Public Const ERR_READFLAGSTATUS As Integer = vbObjectError + 5618

	'----------------------------------------- Send Status Request Errors-----------------------------------
    Public Const ERR_SENDREQPANELSTATUS As Integer = vbObjectError + 5700
    ''' <summary>
    ''' Send Status Request uses the same slots 00–18, then adds slots 19 and 20, which appear in no
    ''' other hundred-block.
    ''' </summary>
    Public Const ERR_SENDREQPOINTSTATUS As Integer = vbObjectError + 5701
    Public Const ERR_SENDREQAREASTATUS As Integer = vbObjectError + 5702
    Public Const ERR_SENDREQOUTPUTSTATUS As Integer = vbObjectError + 5703
    Public Const ERR_SENDREQSDISTATUS As Integer = vbObjectError + 5704
    Public Const ERR_SENDREQNACRNACSTATUS As Integer = vbObjectError + 5705
    Public Const ERR_SENDREQBUSSTATUS As Integer = vbObjectError + 5706
    Public Const ERR_SENDREQRELAYSTATUS As Integer = vbObjectError + 5707
    Public Const ERR_SENDREQMUXSTATUS As Integer = vbObjectError + 5708
    Public Const ERR_SENDREQPARTITIONSTATUS As Integer = vbObjectError + 5709
    Public Const ERR_SENDREQZONESTATUS As Integer = vbObjectError + 5710
    Public Const ERR_SENDREQDOORSSTATUS As Integer = vbObjectError + 5711
    Public Const ERR_SENDREQOPTIONSSTATUS As Integer = vbObjectError + 5712
    Public Const ERR_SENDREQSYSTEMCONTROLSTATUS As Integer = vbObjectError + 5713
    Public Const ERR_SENDREQMASTERZONESTATUS As Integer = vbObjectError + 5714
    Public Const ERR_SENDREQEXPANDEDPOINTSSTATUS As Integer = vbObjectError + 5715
    Public Const ERR_SENDREQAREAOPTIONSSTATUS As Integer = vbObjectError + 5716
    Public Const ERR_SENDREQKEYPADOPTIONSSTATUS As Integer = vbObjectError + 5717
    ''' <summary>
    ''' This constant is the flags slot, 18, of this block and must be referenced by exactly this
    ''' name.
    ''' </summary>
    Public Const ERR_SENDREQFLAGTATUS As Integer = vbObjectError + 5718
    ''' <summary>
    ''' Slots 19 and 20 exist only in this block. Adding 100 to this constant or the next reaches
    ''' 5819 or 5820, and neither is defined.
    ''' </summary>
    Public Const ERR_SENDREQMICPSTATUS As Integer = vbObjectError + 5719
    Public Const ERR_SENDREQINTDIAGSTATUS As Integer = vbObjectError + 5720

	'----------------------------------------- Send Status Errors-----------------------------------
    Public Const ERR_PANELSTATUSSEND As Integer = vbObjectError + 5800
    ''' <summary>
    ''' Send Status reuses the slots but places the operation word at the end of each name, e.g.
    ''' ERR_ZONESTATUSSEND at 5810 next to ERR_SENDREQZONESTATUS at 5710.
    ''' </summary>
    Public Const ERR_POINTSTATUSSEND As Integer = vbObjectError + 5801
    Public Const ERR_AREASTATUSSEND As Integer = vbObjectError + 5802
    Public Const ERR_OUTPUTSTATUSSEND As Integer = vbObjectError + 5803
    Public Const ERR_SDISTATUSSEND As Integer = vbObjectError + 5804
    Public Const ERR_NACRNACSTATUSSEND As Integer = vbObjectError + 5805
    Public Const ERR_BUSSTATUSSEND As Integer = vbObjectError + 5806
    Public Const ERR_RELAYSTATUSSEND As Integer = vbObjectError + 5807
    Public Const ERR_MUXSTATUSSEND As Integer = vbObjectError + 5808
    Public Const ERR_PARTITIONSTATUSSEND As Integer = vbObjectError + 5809
    Public Const ERR_ZONESTATUSSEND As Integer = vbObjectError + 5810
    Public Const ERR_DOORSSTATUSSEND As Integer = vbObjectError + 5811
    Public Const ERR_OPTIONSSTATUSSEND As Integer = vbObjectError + 5812
    Public Const ERR_SYSTEMCONTROLSTATUSSEND As Integer = vbObjectError + 5813
    Public Const ERR_MASTERZONESTATUSSEND As Integer = vbObjectError + 5814
    Public Const ERR_EXPANDEDPOINTSSTATUSSEND As Integer = vbObjectError + 5815
    Public Const ERR_AREAOPTIONSSTATUSSEND As Integer = vbObjectError + 5816
    Public Const ERR_KEYPADOPTIONSSTATUSSEND As Integer = vbObjectError + 5817
    Public Const ERR_FLAGSTATUSSEND As Integer = vbObjectError + 5818

	'----------------------------------------- Send Control Errors-----------------------------------
    Public Const ERR_SENDUNBYPASSPTS As Integer = vbObjectError + 5900
    ''' <summary>
    ''' Send Control does not follow the per-object slots. Offsets 5900–5929 are assigned in
    ''' sequence, so 5910 here is ERR_SENDCHANGEPOINTS, not a zone error.
    ''' </summary>
    Public Const ERR_SENDBYPASSPTS As Integer = vbObjectError + 5901
    Public Const ERR_SENDENABLEPTS As Integer = vbObjectError + 5902
    Public Const ERR_SENDDISABLEPTS As Integer = vbObjectError + 5903
    Public Const ERR_SENDRESETSENSOR As Integer = vbObjectError + 5904
    Public Const ERR_SENDSILENCEBELL As Integer = vbObjectError + 5905
    Public Const ERR_SENDWATCHMODEON As Integer = vbObjectError + 5906
    Public Const ERR_SENDARMSTATE As Integer = vbObjectError + 5907
    Public Const ERR_SENDCHANGEPARTITIONS As Integer = vbObjectError + 5908
    Public Const ERR_SENDCHANGEOUTPUT As Integer = vbObjectError + 5909
    Public Const ERR_SENDCHANGEPOINTS As Integer = vbObjectError + 5910
    Public Const ERR_SENDRESETRELAY As Integer = vbObjectError + 5911
    Public Const ERR_SENDSETRELAY As Integer = vbObjectError + 5912
    Public Const ERR_SENDUNLOCKDOOR As Integer = vbObjectError + 5913
    Public Const ERR_SENDLOCKDOOR As Integer = vbObjectError + 5914
    Public Const ERR_SENDSECUREDOOR As Integer = vbObjectError + 5915
    Public Const ERR_SENDUNSECUREDOOR As Integer = vbObjectError + 5916
    Public Const ERR_SENDEXITAREA As Integer = vbObjectError + 5917
    Public Const ERR_SENDPERMINSTANTARM As Integer = vbObjectError + 5918
    Public Const ERR_SENDPERMDELAYEXIT As Integer = vbObjectError + 5919
    Public Const ERR_SENDDISARMAREAS As Integer = vbObjectError + 5920
    Public Const ERR_SENDBELLTEST As Integer = vbObjectError + 5921
    Public Const ERR_SENDDISPLAY As Integer = vbObjectError + 5922
    Public Const ERR_SDIDISPLAYTEXT As Integer = vbObjectError + 5923
    Public Const ERR_SENDLATETOCLOSE As Integer = vbObjectError + 5924

    ''' <summary>
    ''' After the blank line the 59xx sequence continues from 5925, and 5929 is the last offset
    ''' used.
    ''' </summary>
    Public Const ERR_SENDREQPOINTTEXT As Integer = vbObjectError + 5925
    Public Const ERR_SENDREQPOINTLOCATION As Integer = vbObjectError + 5926
    Public Const ERR_SENDREQDETAILEDSDISTATUS As Integer = vbObjectError + 5927
    Public Const ERR_SENDREQDOORTEXT As Integer = vbObjectError + 5928
    Public Const ERR_SENDINTERNALFLAGS As Integer = vbObjectError + 5929


    ''' <summary>
    ''' This constant has no As clause and a D suffix, so its type is Decimal. The literal equals
    ''' vbObjectError + 250341, which lies outside every band above. Comparing it with an Integer
    ''' such as Err.Number widens the Integer to Decimal. Passing it where an Integer is required
    ''' depends on the implicit narrowing that Option Strict Off allows.
    ''' </summary>
    Public Const ERR_INVALID_CHECKSUM = -2146971163D
End Module
