' Holds fixed integer help topic IDs, one per screen or help subject, plus an enum that reuses one
' of them. The numbers are neither in sequence nor gap-free, so each value is set by hand and
' cannot be derived from its place in the list. The enum takes its member value from a constant,
' so the two stay tied together.
Option Strict Off
Option Explicit On
''' <summary>
''' Help topic numbers for the screens. As Public Const members of a module, they can be used by
''' bare name anywhere in the FENTAVEL namespace.
''' </summary>
Module basirfhelp32
	
	' Help IDs for all windows in FENTAVEL.
	Public Const IDH_irfpaiassessmentreport As Integer = 185
	Public Const IDH_irfpaiassessmentforms As Integer = 184
	Public Const IDH_reportonanassessmentsusingthepatientmethod As Integer = 183
	Public Const IDH_showwarningmessages As Integer = 182
	Public Const IDH_importoptions As Integer = 181
	Public Const IDH_clearvalueonavariableradiobuttonordropdownlist As Integer = 180
	Public Const IDH_enteringdataforavariable As Integer = 179
	Public Const IDH_enterdata As Integer = 178
	Public Const IDH_printform As Integer = 177
	Public Const IDH_printreport As Integer = 176
	Public Const IDH_cmg As Integer = 175
	Public Const IDH_viewhiddenassessments As Integer = 174
	Public Const IDH_enablereadonly As Integer = 173
	Public Const IDH_assessmentinfo As Integer = 172
	Public Const IDH_patientinfo As Integer = 171
	''' <summary>
	''' The numbering skips 169 and 170 between this constant and the one above.
	''' </summary>
	Public Const IDH_agentinformationoptional As Integer = 168
	Public Const IDH_installingtheirvensystemapplication1 As Integer = 167
	''' <summary>
	''' These are listed as 155 before 156, then jump to 158, 160 and 161, so declaration order does
	''' not follow the numbers.
	''' </summary>
	Public Const IDH_underthehelpmenutheusercan As Integer = 155
	Public Const IDH_accessgeneralhelpandaboutirven As Integer = 156
	Public Const IDH_addapatient As Integer = 158
	Public Const IDH_addanassessment As Integer = 160
	Public Const IDH_correctanassessment As Integer = 161
	Public Const IDH_authorizationrights As Integer = 15
	Public Const IDH_conventions As Integer = 3
	Public Const IDH_hardwaresoftwarespecifications As Integer = 7
	Public Const IDH_help As Integer = 12
	Public Const IDH_installingirveninanetworkenvironment As Integer = 11
	Public Const IDH_introduction As Integer = 2
	Public Const IDH_installationandstartup As Integer = 6
	Public Const IDH_login As Integer = 13
	Public Const IDH_maintainemployeefacilityandpatientdatabases As Integer = 142
	Public Const IDH_maintainemployeedatabase As Integer = 17
	Public Const IDH_maintainfacilitydatabase As Integer = 26
	Public Const IDH_maintainpatientdatabase As Integer = 127
	Public Const IDH_facilityinformation As Integer = 125
	Public Const IDH_operatingirvenwithinlargefacilities As Integer = 10
	Public Const IDH_overview As Integer = 1
	Public Const IDH_printingirvenassessmentforms As Integer = 8
	Public Const IDH_quickstart As Integer = 5
	Public Const IDH_systemsetup As Integer = 16
	Public Const IDH_toolbaricons As Integer = 4
	Public Const IDH_undertheadministrationmenutheusercan As Integer = 141
	Public Const IDH_underthefilemenutheusercan As Integer = 128
	Public Const IDH_undertheoptionsmenutheusercan As Integer = 131
	Public Const IDH_useridsandpasswords As Integer = 14
	Public Const IDH_viewhelp As Integer = 86
	Public Const IDH_printscreen As Integer = 87
	''' <summary>
	''' This one takes 89 while editfacilitydata below takes 88, another place where file order and
	''' numeric order differ.
	''' </summary>
	Public Const IDH_editpatientdata As Integer = 89
	Public Const IDH_editfacilitydata As Integer = 88
	Public Const IDH_specialfeaturesirvenmanagementscreen As Integer = 69
	Public Const IDH_assessmentstatuswindow As Integer = 92
	Public Const IDH_assessmentvalidationafterexit As Integer = 91
	Public Const IDH_irvendataentrywindow As Integer = 73
	Public Const IDH_irvendataimport As Integer = 93
	Public Const IDH_irvendataexport As Integer = 98
	''' <summary>
	''' IDH_exit holds 72, while IDH_exit1 further down holds 130. Despite the shared stem they are
	''' separate numbers, so a caller must pick the one meant for its screen.
	''' </summary>
	Public Const IDH_exit As Integer = 72
	Public Const IDH_string As Integer = 79
	Public Const IDH_icd9 As Integer = 80
	Public Const IDH_externallistimpairmentcodes As Integer = 81
	Public Const IDH_specialfeaturesirvendataentryscreen As Integer = 82
	Public Const IDH_date As Integer = 77
	Public Const IDH_number As Integer = 78
	Public Const IDH_optionpickone As Integer = 75
	Public Const IDH_optionpickoneormore As Integer = 76
	Public Const IDH_appendixa As Integer = 111
	Public Const IDH_assessmentdataentryreport As Integer = 106
	Public Const IDH_eventtrackingreport As Integer = 109
	Public Const IDH_additionalhelp As Integer = 103
	Public Const IDH_reportonanassessmentsusingthestatusfunction As Integer = 108
	Public Const IDH_reports As Integer = 104
	Public Const IDH_generalabouthelp As Integer = 102
	Public Const IDH_irvenhelp As Integer = 101
	Public Const IDH_exportingelectronicforms As Integer = 99
	Public Const IDH_reexportingelectronicforms As Integer = 100
	Public Const IDH_importingirvendata As Integer = 97
	Public Const IDH_performingerrorchecksonanimportfile As Integer = 96
	Public Const IDH_irvenmanagementscreen As Integer = 41
    Public Const IDH_irvendataentry As Integer = 40
    Public Const IDH_windowssettings As Integer = 39
    Public Const IDH_enablebackup As Integer = 38
    Public Const IDH_enableprinting As Integer = 37
	
    ''' <summary>
    ''' The blank-line-separated groups from here on mostly cover the run from 129 to 147, with some
    ''' pairs listed out of order, such as 137 before 136.
    ''' </summary>
    Public Const IDH_openarchive As Integer = 129
	Public Const IDH_exit1 As Integer = 130
	
	Public Const IDH_logoffon As Integer = 132
    Public Const IDH_export As Integer = 137
    Public Const IDH_import As Integer = 136
	Public Const IDH_userlist As Integer = 133
	Public Const IDH_viewprintreports As Integer = 134
	Public Const IDH_printassessmentsfromfile As Integer = 135
	
	Public Const IDH_deleteassessment As Integer = 140
    Public Const IDH_hidedisplayassessment As Integer = 138
	Public Const IDH_hideallassessmentscurrentpatient As Integer = 139
	Public Const IDH_listopenassessments As Integer = 143
	Public Const IDH_resetopenstatus As Integer = 144
	Public Const IDH_archivesetup As Integer = 145
	''' <summary>
	''' 147 is listed before 146, so the last two entries of this group are reversed in number.
	''' </summary>
	Public Const IDH_preferences As Integer = 147
	Public Const IDH_trackingsetup As Integer = 146
	
	''' <summary>
	''' This group returns to lower numbers, 64 and 65, then 112 and 113.
	''' </summary>
	Public Const IDH_archiveapatient As Integer = 64
    Public Const IDH_restoreapatient As Integer = 65
	Public Const IDH_repaircompactutilityformicrosoftaccessdatabase As Integer = 112
	Public Const IDH_repairandcompact As Integer = 113
	
	' Topics of the general help by the job a screen does.
	Public Enum gintGeneralHelpOption
		''' <summary>
		''' Enum members default to Integer, and this value is taken from the constant when the code
		''' is compiled. It therefore equals 93 and follows any change to IDH_irvendataimport.
		''' </summary>
		eImportAssessments = IDH_irvendataimport
	End Enum
	
End Module
