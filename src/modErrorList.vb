Option Strict Off
Option Explicit On

''' <summary>
''' Every constant below is compiled into the code that reads it, including code in other
''' assemblies. Changing a value therefore breaks callers that compare Err.Number until they are
''' rebuilt. Each Integer code equals vbObjectError (-2147221504) plus an offset, and the codes are
''' grouped into blocks of hundreds by activity.
''' </summary>
Module modErrorList
	
	
	''' <summary>
	''' This connection and modem block uses offsets 5000 through 5045, one apart in listed order.
	''' For example, -2147221504 + 5000 = -2147216504.
	''' </summary>
	Public Const ERR_INVALID_PASSCODE As Integer = -2147216504
	''' <summary>
	''' ERR_CONNECTION_TERMINATED is offset 5001. To get the offset of any code in this block from
	''' Err.Number, subtract vbObjectError: -2147216503 - (-2147221504) = 5001.
	''' </summary>
	Public Const ERR_CONNECTION_TERMINATED As Integer = -2147216503
	Public Const ERR_HEARTBEAT_STUCK As Integer = -2147216502
	''' <summary>
	''' ABORT_CONNECTION has no ERR_ prefix, but it still takes the next offset in the run, 5003. A
	''' handler tests it against Err.Number the same way as the ERR_ codes around it.
	''' </summary>
	Public Const ABORT_CONNECTION As Integer = -2147216501
	Public Const ERR_MODEMPREDIAL As Integer = -2147216500
	Public Const ERR_MODEMRESET As Integer = -2147216499
	''' <summary>
	''' ERR_NAK_RESPONSE (5006) and ERR_NAKSEXCEEDED further down (5025) are separate codes. A
	''' handler that treats both the same must test for each one.
	''' </summary>
	Public Const ERR_NAK_RESPONSE As Integer = -2147216498
	Public Const ERR_ERRORINSYNC As Integer = -2147216497
	Public Const ERR_INVALID_RPSINDEX As Integer = -2147216496
	Public Const ERR_INVALID_EVENTLOG As Integer = -2147216495
	Public Const ERR_PORTPREP As Integer = -2147216494
	Public Const ERR_MODEM_COMMUNICATE As Integer = -2147216493
	Public Const ERR_ADDSTATUS As Integer = -2147216492
	Public Const ERR_NOCARRIER As Integer = -2147216491
	Public Const ERR_MODEM_INIT As Integer = -2147216490
	''' <summary>
	''' NOT_YET and NO_LOCAL_CONNECTION have no prefix either and take offsets 5015 and 5016 in the
	''' same sequence.
	''' </summary>
	Public Const NOT_YET As Integer = -2147216489
	Public Const NO_LOCAL_CONNECTION As Integer = -2147216488
	Public Const ERR_DATALOCK_NOMATCH As Integer = -2147216487
	''' <summary>
	''' ERR_BADPANEL_TYPES is offset 5018. The two 7240 variants at the end of this block are 5044
	''' and 5045, so they do not sit next to it.
	''' </summary>
	Public Const ERR_BADPANEL_TYPES As Integer = -2147216486
	''' <summary>
	''' HANGUP_CALLBACK is offset 5019. It sits in the middle of the connection run, so inserting a
	''' new code above it would shift every value after it.
	''' </summary>
	Public Const HANGUP_CALLBACK As Integer = -2147216485
	Public Const ERR_CONNECTION_NOT_ESTABLISHED As Integer = -2147216484
	Public Const ERR_NOPHONE As Integer = -2147216483
	Public Const ERR_PANELNOTRESPONDING As Integer = -2147216482
	Public Const ERR_EVENTHANGUP As Integer = -2147216481
	''' <summary>
	''' ERR_INVALIDCHECKSUM is the Integer at offset 5024. ERR_INVALID_CHECKSUM at the end of the
	''' module has a different value and type, so a check must use the same constant as the code
	''' that raises the error.
	''' </summary>
	Public Const ERR_INVALIDCHECKSUM As Integer = -2147216480
	Public Const ERR_NAKSEXCEEDED As Integer = -2147216479
	Public Const ERR_WAITFORCHAR As Integer = -2147216478
	Public Const ERR_BAD_TRANSACTION As Integer = -2147216477
	Public Const ERR_WAITSYNC As Integer = -2147216476
	Public Const ERR_BUSY_SIGNAL As Integer = -2147216475
	Public Const ERR_SOCKCOMMUNICATION As Integer = -2147216474
	''' <summary>
	''' ERR_TIMEOUT (5031), ERR_INACTIVITY_TIMEOUT (5036), ERR_CHAR_TIMEOUT (5037) and
	''' ERR_ENHANCED_TIMEOUT (5040) are four distinct numbers. No range test covers only these, so a
	''' handler for every timeout must list each one.
	''' </summary>
	Public Const ERR_TIMEOUT As Integer = -2147216473
	Public Const ERR_PORTINUSE As Integer = -2147216472
	Public Const ERR_INVALIDHOST As Integer = -2147216471
	Public Const ERR_INCOMINGRINGINGNG As Integer = -2147216470
	Public Const ERR_MODEM_BUSY As Integer = -2147216469
	Public Const ERR_INACTIVITY_TIMEOUT As Integer = -2147216468
	Public Const ERR_CHAR_TIMEOUT As Integer = -2147216467
	Public Const ERR_NOPANELACCT As Integer = -2147216466
	Public Const ERR_UNATTENDED As Integer = -2147216465
	Public Const ERR_ENHANCED_TIMEOUT As Integer = -2147216464
	''' <summary>
	''' ERR_INVALID_REMOTECODE (5041) and ERR_INVALID_AGENCYCODE (5042) are next to each other, so a
	''' caller can check them as the pair 5041 to 5042.
	''' </summary>
	Public Const ERR_INVALID_REMOTECODE As Integer = -2147216463
	Public Const ERR_INVALID_AGENCYCODE As Integer = -2147216462
	Public Const ERR_BUFFERSIZE_OVERFLOW As Integer = -2147216461
	''' <summary>
	''' This code and the one after it take the last two offsets of the block, 5044 and 5045. A new
	''' connection code would therefore start at 5046.
	''' </summary>
	Public Const ERR_BADPANEL_TYPE_7240_SPA As Integer = -2147216460
	Public Const ERR_BADPANEL_TYPE_7240_SPA2 As Integer = -2147216459
	''' <summary>
	''' This block uses offsets 25036 through 25053. It carries on directly from
	''' ERR_SENDREQCONSTATUS at 25035 in the block listed after it, so the two ranges join with no
	''' overlap.
	''' </summary>
	Public Const ERR_PUT_PANEL_PMFU As Integer = -2147196468
	''' <summary>
	''' ERR_INVALID_PMFU is offset 25037: -2147196467 - (-2147221504) = 25037.
	''' </summary>
	Public Const ERR_INVALID_PMFU As Integer = -2147196467
	Public Const ERR_INVALID_MSG_LEN As Integer = -2147196466
	Public Const ERR_INVALID_CMD As Integer = -2147196465
	Public Const ERR_INVALID_CMD_MOD As Integer = -2147196464
	''' <summary>
	''' No constant here uses offset 25041. ERR_POINT_NOT_BYPASSABLE is -2147196462, which is offset
	''' 25042, so this run does not step by exactly one.
	''' </summary>
	Public Const ERR_POINT_NOT_BYPASSABLE As Integer = -2147196462
	Public Const ERR_INVALID_CRC16_CHK As Integer = -2147196461
	Public Const ERR_INVALID_MSG_HEADER As Integer = -2147196460
	Public Const ERR_INVALID_SESSION_ID As Integer = -2147196459
	''' <summary>
	''' ERR_INVALID_DATA is offset 25046, and ERR_SETTING_CHIME after it is 25047.
	''' </summary>
	Public Const ERR_INVALID_DATA As Integer = -2147196458
	Public Const ERR_SETTING_CHIME As Integer = -2147196457
	''' <summary>
	''' Offset 25048 is not used either. ERR_POINT_UNBYPASSED is 25049, and the codes then run one
	''' apart to ERR_ACCESS_DENIED at 25053.
	''' </summary>
	Public Const ERR_POINT_UNBYPASSED As Integer = -2147196455
	Public Const ERR_INVALID_CHALLENGE As Integer = -2147196454
	Public Const ERR_INVALID_HVKEY As Integer = -2147196453
	Public Const ERR_INVALID_APPLICATION_ID As Integer = -2147196452
	''' <summary>
	''' ERR_ACCESS_DENIED is offset 25053, the top of the range given for this block.
	''' </summary>
	Public Const ERR_ACCESS_DENIED As Integer = -2147196451
	''' <summary>
	''' This block uses offsets 5200 through 5206, which lie between the connection block and the
	''' panel-definition block.
	''' </summary>
	Public Const ERR_PIFGETPARAM As Integer = -2147216304
	''' <summary>
	''' ERR_CUSTOMDISPLAY is offset 5201. The seven codes from ERR_PIFGETPARAM to ERR_DISPLAYDIAG
	''' fill 5200 through 5206 with no gaps.
	''' </summary>
	Public Const ERR_CUSTOMDISPLAY As Integer = -2147216303
	Public Const ERR_DATETIMEDISPLAY As Integer = -2147216302
	Public Const ERR_GETDIAGCURRENT As Integer = -2147216301
	Public Const ERR_UPDATEDIAG As Integer = -2147216300
	Public Const ERR_REFRESHDIAG As Integer = -2147216299
	''' <summary>
	''' ERR_DISPLAYDIAG is offset 5206, so offsets 5207 to 5299 hold no constant in this module.
	''' </summary>
	Public Const ERR_DISPLAYDIAG As Integer = -2147216298
	''' <summary>
	''' This block uses offsets 25016 through 25035. For example, ERR_FACTDEF is -2147221504 +
	''' 25016.
	''' </summary>
	Public Const ERR_FACTDEF As Integer = -2147196488
	''' <summary>
	''' ERR_FACTDEFACK is offset 25017, one above ERR_FACTDEF.
	''' </summary>
	Public Const ERR_FACTDEFACK As Integer = -2147196487
	''' <summary>
	''' The ERR_SENDREQ...STATUS names in this block start like the 5700 names but are separate
	''' codes. For example, ERR_SENDREQCHIMESTATUS is -2147196481, which is offset 25023, not a
	''' value in the 5700s.
	''' </summary>
	Public Const ERR_SENDREQFIREBELLSTATUS As Integer = -2147196486
	Public Const ERR_SENDREQUNACKPOINTSSTATUS As Integer = -2147196485
	Public Const ERR_SENDREQPOINTTROUBLESTATUS As Integer = -2147196484
	Public Const ERR_SENDREQPOINTBYSTATUS As Integer = -2147196483
	Public Const ERR_SENDREQPOINTTAMPSTATUS As Integer = -2147196482
	Public Const ERR_SENDREQCHIMESTATUS As Integer = -2147196481
	Public Const ERR_SENDREQPOINTLOWBATSTATUS As Integer = -2147196480
	Public Const ERR_SENDREQPOINTELECSTATUS As Integer = -2147196479
	Public Const ERR_SENDREQPOINTBATTSTATUS As Integer = -2147196478
	Public Const ERR_SENDREQPOINTTRBLESTATUS As Integer = -2147196477
	Public Const ERR_SENDREQPOINTEXTPOWSTATUS As Integer = -2147196476
	Public Const ERR_SENDREQOUTPUTBATTSTATUS As Integer = -2147196475
	Public Const ERR_SENDREQOUTPUTEXTPWRSTATUS As Integer = -2147196474
	Public Const ERR_SENDREQOUTPUTSTATE As Integer = -2147196473
	Public Const ERR_SENDREQCONCENSTATUS As Integer = -2147196472
	Public Const ERR_SENDREQWIREDPOINTEXPSTATUS As Integer = -2147196471
	Public Const ERR_SENDREQWSNHUBSTATUS As Integer = -2147196470
	''' <summary>
	''' ERR_SENDREQCONSTATUS is offset 25035, the last in this run. The next value, 25036, belongs
	''' to ERR_PUT_PANEL_PMFU.
	''' </summary>
	Public Const ERR_SENDREQCONSTATUS As Integer = -2147196469
	''' <summary>
	''' The panel-definition block starts at offset 5300. The display (5400), diagnostic-update
	''' (5500), read (5600), status-request (5700) and status-send (5800) blocks list the first
	''' eighteen items in the same order, panel through keypad options. So each of those items sits
	''' at its block base plus the same index. For example, area is index 2, which gives
	''' ERR_DEFINEAREAPNL at 5302 and ERR_DISPLAYAREASTATUS at 5402.
	''' </summary>
	Public Const ERR_DEFINEPANELPNL As Integer = -2147216204
	''' <summary>
	''' Point is index 1, so this is offset 5301. The same index gives 5401 for display, 5501 for
	''' diagnostic update, 5601 for read, 5701 for status request and 5801 for status send.
	''' </summary>
	Public Const ERR_DEFINEPOINTPNL As Integer = -2147216203
	Public Const ERR_DEFINEAREAPNL As Integer = -2147216202
	Public Const ERR_DEFINEOUTPUTPNL As Integer = -2147216201
	Public Const ERR_DEFINESDIPNL As Integer = -2147216200
	Public Const ERR_DEFINENACRNACPNL As Integer = -2147216199
	Public Const ERR_DEFINEBUSPNL As Integer = -2147216198
	Public Const ERR_DEFINERELAYPNL As Integer = -2147216197
	Public Const ERR_DEFINEMUXPNL As Integer = -2147216196
	Public Const ERR_DEFINEPARTITIONPNL As Integer = -2147216195
	''' <summary>
	''' Zone is index 10, giving offset 5310. By the block rule, ERR_READZONESTATUS is 5610 and
	''' ERR_ZONESTATUSSEND is 5810.
	''' </summary>
	Public Const ERR_DEFINEZONEPNL As Integer = -2147216194
	Public Const ERR_DEFINEDOORSPNL As Integer = -2147216193
	Public Const ERR_DEFINEOPTIONSPNL As Integer = -2147216192
	Public Const ERR_DEFINESYSTEMCONTROLPNL As Integer = -2147216191
	Public Const ERR_DEFINEMASTERZONEPNL As Integer = -2147216190
	Public Const ERR_DEFINEEXPANDEDPOINTSPNL As Integer = -2147216189
	Public Const ERR_DEFINEAREAOPTIONSPNL As Integer = -2147216188
	''' <summary>
	''' Keypad options is index 17, offset 5317, the last item shared by all six blocks. A new item
	''' added to one block should take the same index in the others so the base-plus-index rule
	''' still holds.
	''' </summary>
	Public Const ERR_DEFINEKEYPADOPTIONSPNL As Integer = -2147216187
	''' <summary>
	''' ERR_DEFINEFLAGSPNL is offset 5318, index 18. Its counterparts in the display, read,
	''' status-request and status-send blocks also use index 18.
	''' </summary>
	Public Const ERR_DEFINEFLAGSPNL As Integer = -2147216186
	''' <summary>
	''' The display block runs from 5400 to 5418, with flags at index 18, matching
	''' ERR_DEFINEFLAGSPNL at 5318.
	''' </summary>
	Public Const ERR_DISPLAYPANELSTATUS As Integer = -2147216104
	''' <summary>
	''' Each display code is its definition code plus 100. For point, -2147216203 + 100 =
	''' -2147216103.
	''' </summary>
	Public Const ERR_DISPLAYPOINTSTATUS As Integer = -2147216103
	Public Const ERR_DISPLAYAREASTATUS As Integer = -2147216102
	Public Const ERR_DISPLAYOUTPUTSTATUS As Integer = -2147216101
	Public Const ERR_DISPLAYSDISTATUS As Integer = -2147216100
	Public Const ERR_DISPLAYNACRNACSTATUS As Integer = -2147216099
	Public Const ERR_DISPLAYBUSSTATUS As Integer = -2147216098
	Public Const ERR_DISPLAYRELAYSTATUS As Integer = -2147216097
	Public Const ERR_DISPLAYMUXSTATUS As Integer = -2147216096
	Public Const ERR_DISPLAYPARTITIONSTATUS As Integer = -2147216095
	''' <summary>
	''' ERR_DISPLAYZONESTATUS is offset 5410, zone index 10, in line with ERR_DEFINEZONEPNL at 5310.
	''' </summary>
	Public Const ERR_DISPLAYZONESTATUS As Integer = -2147216094
	Public Const ERR_DISPLAYDOORSSTATUS As Integer = -2147216093
	Public Const ERR_DISPLAYOPTIONSSTATUS As Integer = -2147216092
	Public Const ERR_DISPLAYSYSTEMCONTROLSTATUS As Integer = -2147216091
	Public Const ERR_DISPLAYMASTERZONESTATUS As Integer = -2147216090
	Public Const ERR_DISPLAYEXPANDEDPOINTSSTATUS As Integer = -2147216089
	Public Const ERR_DISPLAYAREAOPTIONSSTATUS As Integer = -2147216088
	Public Const ERR_DISPLAYKEYPADOPTIONSSTATUS As Integer = -2147216087
	Public Const ERR_DISPLAYFLAGSTATUS As Integer = -2147216086
	''' <summary>
	''' The diagnostic-update block ends at keypad options (5517) and has no flag entry.
	''' </summary>
	Public Const ERR_UPDATEDIAGPANEL As Integer = -2147216004
	''' <summary>
	''' Each diagnostic-update code is its definition code plus 200. For point, -2147216203 + 200 =
	''' -2147216003, which is offset 5501.
	''' </summary>
	Public Const ERR_UPDATEDIAGPOINT As Integer = -2147216003
	Public Const ERR_UPDATEDIAGAREA As Integer = -2147216002
	Public Const ERR_UPDATEDIAGOUTPUT As Integer = -2147216001
	Public Const ERR_UPDATEDIAGSDI As Integer = -2147216000
	Public Const ERR_UPDATEDIAGNACRNAC As Integer = -2147215999
	Public Const ERR_UPDATEDIAGBUS As Integer = -2147215998
	Public Const ERR_UPDATEDIAGRELAY As Integer = -2147215997
	Public Const ERR_UPDATEDIAGMUX As Integer = -2147215996
	Public Const ERR_UPDATEDIAGPARTITION As Integer = -2147215995
	Public Const ERR_UPDATEDIAGZONE As Integer = -2147215994
	Public Const ERR_UPDATEDIAGDOORS As Integer = -2147215993
	Public Const ERR_UPDATEDIAGOPTIONS As Integer = -2147215992
	Public Const ERR_UPDATEDIAGSYSTEMCONTROL As Integer = -2147215991
	Public Const ERR_UPDATEDIAGMASTERZONE As Integer = -2147215990
	Public Const ERR_UPDATEDIAGEXPANDEDPOINTS As Integer = -2147215989
	Public Const ERR_UPDATEDIAGAREAOPTIONS As Integer = -2147215988
	''' <summary>
	''' ERR_UPDATEDIAGKEYPADOPTIONS is offset 5517. No constant here uses 5518, the flags index in
	''' the other blocks.
	''' </summary>
	Public Const ERR_UPDATEDIAGKEYPADOPTIONS As Integer = -2147215987
	''' <summary>
	''' The read block starts at 5600, so ERR_READPANELSTATUS is -2147221504 + 5600.
	''' </summary>
	Public Const ERR_READPANELSTATUS As Integer = -2147215904
	''' <summary>
	''' Each read code is its definition code plus 300. For point, -2147216203 + 300 = -2147215903.
	''' </summary>
	Public Const ERR_READPOINTSTATUS As Integer = -2147215903
	Public Const ERR_READAREASTATUS As Integer = -2147215902
	Public Const ERR_READOUTPUTSTATUS As Integer = -2147215901
	Public Const ERR_READSDISTATUS As Integer = -2147215900
	Public Const ERR_READNACRNACSTATUS As Integer = -2147215899
	Public Const ERR_READBUSSTATUS As Integer = -2147215898
	Public Const ERR_READRELAYSTATUS As Integer = -2147215897
	Public Const ERR_READMUXSTATUS As Integer = -2147215896
	Public Const ERR_READPARTITIONSTATUS As Integer = -2147215895
	Public Const ERR_READZONESTATUS As Integer = -2147215894
	Public Const ERR_READDOORSSTATUS As Integer = -2147215893
	Public Const ERR_READOPTIONSSTATUS As Integer = -2147215892
	Public Const ERR_READSYSTEMCONTROLSTATUS As Integer = -2147215891
	Public Const ERR_READMASTERZONESTATUS As Integer = -2147215890
	Public Const ERR_READEXPANDEDPOINTSSTATUS As Integer = -2147215889
	Public Const ERR_READAREAOPTIONSSTATUS As Integer = -2147215888
	Public Const ERR_READKEYPADOPTIONSSTATUS As Integer = -2147215887
	''' <summary>
	''' ERR_READFLAGSTATUS is offset 5618, the same index 18 as flags in the definition block.
	''' </summary>
	Public Const ERR_READFLAGSTATUS As Integer = -2147215886
	''' <summary>
	''' The status-request block runs from 5700 to 5720. Flags take index 18 (5718), and
	''' ERR_SENDREQMICPSTATUS and ERR_SENDREQINTDIAGSTATUS follow at 5719 and 5720.
	''' </summary>
	Public Const ERR_SENDREQPANELSTATUS As Integer = -2147215804
	''' <summary>
	''' Each status-request code for a shared item is its definition code plus 400. For point,
	''' -2147216203 + 400 = -2147215803.
	''' </summary>
	Public Const ERR_SENDREQPOINTSTATUS As Integer = -2147215803
	Public Const ERR_SENDREQAREASTATUS As Integer = -2147215802
	Public Const ERR_SENDREQOUTPUTSTATUS As Integer = -2147215801
	Public Const ERR_SENDREQSDISTATUS As Integer = -2147215800
	Public Const ERR_SENDREQNACRNACSTATUS As Integer = -2147215799
	Public Const ERR_SENDREQBUSSTATUS As Integer = -2147215798
	Public Const ERR_SENDREQRELAYSTATUS As Integer = -2147215797
	Public Const ERR_SENDREQMUXSTATUS As Integer = -2147215796
	Public Const ERR_SENDREQPARTITIONSTATUS As Integer = -2147215795
	Public Const ERR_SENDREQZONESTATUS As Integer = -2147215794
	Public Const ERR_SENDREQDOORSSTATUS As Integer = -2147215793
	Public Const ERR_SENDREQOPTIONSSTATUS As Integer = -2147215792
	Public Const ERR_SENDREQSYSTEMCONTROLSTATUS As Integer = -2147215791
	Public Const ERR_SENDREQMASTERZONESTATUS As Integer = -2147215790
	Public Const ERR_SENDREQEXPANDEDPOINTSSTATUS As Integer = -2147215789
	Public Const ERR_SENDREQAREAOPTIONSSTATUS As Integer = -2147215788
	''' <summary>
	''' ERR_SENDREQKEYPADOPTIONSSTATUS is offset 5717, the last shared index in this block.
	''' </summary>
	Public Const ERR_SENDREQKEYPADOPTIONSSTATUS As Integer = -2147215787
	Public Const ERR_SENDREQOUTPUTLOWSIGNALSTATUS As Integer = -2147215801
	''' <summary>
	''' ERR_SENDREQFLAGTATUS is -2147215786, offset 5718. It keeps the flags index 18.
	''' </summary>
	Public Const ERR_SENDREQFLAGTATUS As Integer = -2147215786
	''' <summary>
	''' The MICP code and the internal-diagnostic code after it sit beyond every index the other
	''' blocks share. No base-plus-index lookup from another block leads to them.
	''' </summary>
	Public Const ERR_SENDREQMICPSTATUS As Integer = -2147215785
	Public Const ERR_SENDREQINTDIAGSTATUS As Integer = -2147215784
	''' <summary>
	''' The status-send block runs from 5800 to 5818, with flags at index 18 as in the definition
	''' and display blocks.
	''' </summary>
	Public Const ERR_PANELSTATUSSEND As Integer = -2147215704
	''' <summary>
	''' Each status-send code is its definition code plus 500. For point, -2147216203 + 500 =
	''' -2147215703, which is offset 5801.
	''' </summary>
	Public Const ERR_POINTSTATUSSEND As Integer = -2147215703
	Public Const ERR_AREASTATUSSEND As Integer = -2147215702
	Public Const ERR_OUTPUTSTATUSSEND As Integer = -2147215701
	Public Const ERR_SDISTATUSSEND As Integer = -2147215700
	Public Const ERR_NACRNACSTATUSSEND As Integer = -2147215699
	Public Const ERR_BUSSTATUSSEND As Integer = -2147215698
	Public Const ERR_RELAYSTATUSSEND As Integer = -2147215697
	Public Const ERR_MUXSTATUSSEND As Integer = -2147215696
	Public Const ERR_PARTITIONSTATUSSEND As Integer = -2147215695
	''' <summary>
	''' ERR_ZONESTATUSSEND is offset 5810, zone index 10, like the zone code in each of the other
	''' item blocks.
	''' </summary>
	Public Const ERR_ZONESTATUSSEND As Integer = -2147215694
	Public Const ERR_DOORSSTATUSSEND As Integer = -2147215693
	Public Const ERR_OPTIONSSTATUSSEND As Integer = -2147215692
	Public Const ERR_SYSTEMCONTROLSTATUSSEND As Integer = -2147215691
	Public Const ERR_MASTERZONESTATUSSEND As Integer = -2147215690
	Public Const ERR_EXPANDEDPOINTSSTATUSSEND As Integer = -2147215689
	Public Const ERR_AREAOPTIONSSTATUSSEND As Integer = -2147215688
	Public Const ERR_KEYPADOPTIONSSTATUSSEND As Integer = -2147215687
	''' <summary>
	''' ERR_FLAGSTATUSSEND is offset 5818. It completes the flags row at index 18 along with 5318,
	''' 5418, 5618 and 5718.
	''' </summary>
	Public Const ERR_FLAGSTATUSSEND As Integer = -2147215686
	''' <summary>
	''' This block for commands that change panel state uses offsets 5900 upward, one apart in
	''' listed order. Its order does not follow the item order of the blocks above.
	''' </summary>
	Public Const ERR_SENDUNBYPASSPTS As Integer = -2147215604
	''' <summary>
	''' ERR_SENDBYPASSPTS is offset 5901, straight after unbypass at 5900. Paired commands in this
	''' block sit side by side, but the order inside each pair is not fixed.
	''' </summary>
	Public Const ERR_SENDBYPASSPTS As Integer = -2147215603
	Public Const ERR_SENDENABLEPTS As Integer = -2147215602
	Public Const ERR_SENDDISABLEPTS As Integer = -2147215601
	Public Const ERR_SENDRESETSENSOR As Integer = -2147215600
	Public Const ERR_SENDSILENCEBELL As Integer = -2147215599
	Public Const ERR_SENDWATCHMODEON As Integer = -2147215598
	''' <summary>
	''' ERR_SENDARMSTATE is offset 5907. The other arming and disarming codes sit apart from it,
	''' from 5919 to 5921, so a handler for every arm-related failure must list each one.
	''' </summary>
	Public Const ERR_SENDARMSTATE As Integer = -2147215597
	Public Const ERR_SENDCHANGEPARTITIONS As Integer = -2147215596
	Public Const ERR_SENDCHANGEOUTPUT As Integer = -2147215595
	Public Const ERR_SENDCHANGEPOINTS As Integer = -2147215594
	Public Const ERR_SENDRESETRELAY As Integer = -2147215593
	Public Const ERR_SENDSETRELAY As Integer = -2147215592
	''' <summary>
	''' The four door commands use offsets 5913 to 5916: unlock, lock, secure, unsecure.
	''' </summary>
	Public Const ERR_SENDUNLOCKDOOR As Integer = -2147215591
	Public Const ERR_SENDLOCKDOOR As Integer = -2147215590
	Public Const ERR_SENDSECUREDOOR As Integer = -2147215589
	Public Const ERR_SENDUNSECUREDOOR As Integer = -2147215588
	Public Const ERR_SENDEXITAREA As Integer = -2147215587
	''' <summary>
	''' ERR_SENDPERMINSTANTARM is 5919, ERR_SENDPERMDELAYEXIT is 5920 and ERR_SENDDISARMAREAS is
	''' 5921.
	''' </summary>
	Public Const ERR_SENDPERMINSTANTARM As Integer = -2147215586
	Public Const ERR_SENDPERMDELAYEXIT As Integer = -2147215585
	Public Const ERR_SENDDISARMAREAS As Integer = -2147215584
	Public Const ERR_SENDBELLTEST As Integer = -2147215583
	Public Const ERR_SENDDISPLAY As Integer = -2147215582
	Public Const ERR_SDIDISPLAYTEXT As Integer = -2147215581
	''' <summary>
	''' ERR_SENDLATETOCLOSE is offset 5924. The text, location, detailed-status and door-text
	''' requests follow at 5925 through 5928.
	''' </summary>
	Public Const ERR_SENDLATETOCLOSE As Integer = -2147215580
	Public Const ERR_SENDREQPOINTTEXT As Integer = -2147215579
	Public Const ERR_SENDREQPOINTLOCATION As Integer = -2147215578
	Public Const ERR_SENDREQDETAILEDSDISTATUS As Integer = -2147215577
	''' <summary>
	''' ERR_SENDREQDOORTEXT is offset 5928, one below ERR_SENDINTERNALFLAGS.
	''' </summary>
	Public Const ERR_SENDREQDOORTEXT As Integer = -2147215576
	
	''' <summary>
	''' ERR_SENDINTERNALFLAGS is offset 5929, the highest offset in use in the 5900 block.
	''' </summary>
	Public Const ERR_SENDINTERNALFLAGS As Integer = -2147215575
	
	''' <summary>
	''' This constant is a Decimal, unlike every other constant here. When it is compared with the
	''' Integer Err.Number, the Integer widens to Decimal and the two are compared by numeric value.
	''' Its offset from vbObjectError is 250341, which lies outside every block above.
	''' </summary>
	Public Const ERR_INVALID_CHECKSUM As Decimal = -2146971163
End Module
