' Holds the shared numeric constants of the synchronisation code. These are sync-type codes,
' action bit flags with their combined masks, numeric text and icon ID ranges for the CONFIRM and
' DETAILS groups, and an equality-level enum. Every value is a Public Const or enum member of a
' module, so any file in the project uses the names unqualified and the values are fixed at
' compile time. The action values are distinct powers of two and can be packed into one Integer.
' The sync types are plain consecutive codes.
Option Strict Off
Option Explicit On

Module modConst

    ' verschiedene Konstanten
    Public Const gintTypeUnknown As Short = 0 ' Sync-Typ: unbekannt
    ''' <summary>
    ''' The sync types are consecutive codes, not bit flags, so a variable holds one type at a time;
    ''' Or-ing them would yield another type's code, e.g. 1 Or 2 = 3, the conflict code.
    ''' </summary>
    Public Const gintTypeMaster As Short = 1 ' Sync-Typ: Master
    Public Const gintTypeSlave As Short = 2 ' Sync-Typ: Slave
    Public Const gintTypeConflict As Short = 3 ' Sync-Typ: Konflikt

    ' mögliche Aktionen
    Public Const glngActionNothing As Short = 0 ' es wird keine Aktion durchgeführt
    ''' <summary>
    ''' Each action is its own power of two (1, 2, 4 … 512), so any set of actions fits in one
    ''' Integer as separate bits, and a test such as (x And glngActionDeleteS) &lt;&gt; 0 isolates
    ''' one bit without disturbing the others.
    ''' </summary>
    Public Const glngActionCreateM As Integer = 1 ' Termin kommt zu Master neu hinzu
    Public Const glngActionCreateS As Integer = 2 ' Termin kommt zu Slave neu hinzu
    Public Const glngActionDeleteM As Integer = 4 ' Termin wird vom Master gelöscht
    Public Const glngActionDeleteS As Integer = 8 ' Termin wird vom Slave gelöscht
    ''' <summary>
    ''' DeleteB is a bit of its own (16), not DeleteM Or DeleteS (12), so the combined
    ''' glngActionDelete mask below does not contain it.
    ''' </summary>
    Public Const glngActionDeleteB As Integer = 16 ' Termin wird von beiden Seiten gelöscht
    Public Const glngActionRecreateM As Integer = 32 ' Termin, der vom Master gelöscht wurde, muss neu erstellt werden
    Public Const glngActionRecreateS As Integer = 64 ' Termin, der vom Slave gelöscht wurde, muss neu erstellt werden
    Public Const glngActionChangeM As Integer = 128 ' Termin wird nur im Master geändert
    Public Const glngActionChangeS As Integer = 256 ' Termin wird nur im Slave geändert
    ''' <summary>
    ''' ChangeB is likewise its own bit (512), separate from ChangeM Or ChangeS = 128 Or 256 = 384,
    ''' and no combined change mask is defined.
    ''' </summary>
    Public Const glngActionChangeB As Integer = 512 ' Termin wird auf beiden Seiten geändert

    ' zusammengesetzte Aktionen
    Public Const glngActionCreate As Integer = (glngActionCreateM Or glngActionCreateS)
    ''' <summary>
    ''' Worked values: Create = 1 Or 2 = 3, Delete = 4 Or 8 = 12, Recreate = 32 Or 64 = 96; And-ing
    ''' an action word with one of these masks is nonzero when either side's bit is set.
    ''' </summary>
    Public Const glngActionDelete As Integer = (glngActionDeleteM Or glngActionDeleteS)
    Public Const glngActionRecreate As Integer = (glngActionRecreateM Or glngActionRecreateS)

    ' TextIDs

    Public Const TXT_ENUM_ACTION_STATUS_DELETED As Integer = 1006

    Public Const TXT_OFFS_CONST As Short = 1000

    ' base
    Public Const TXT_FORM_BASE As Integer = 4000

    ' Bestätigung
    Public Const TXT_FORM_CONFIRM As Integer = 4500
    ''' <summary>
    ''' Each group base shares its value with the group's first entry: TXT_FORM_CONFIRM and
    ''' TXT_FORM_CONFIRM_CAPTION are both 4500, and TXT_FORM_DETAILS and TXT_FORM_DETAILS_CAPTION
    ''' are both 4300.
    ''' </summary>
    Public Const TXT_FORM_DETAILS As Integer = 4300
    ''' <summary>
    ''' Declared Short while its neighbours are Integer; with Option Strict Off these mixed widths
    ''' convert implicitly wherever they meet in expressions.
    ''' </summary>
    Public Const TXT_FORM_CONFIRM_CAPTION As Short = 4500
    Public Const TXT_FORM_CONFIRM_CAPTION_MS As Integer = 4501
    Public Const TXT_FORM_CONFIRM_CAPTION_SM As Integer = 4502
    Public Const TXT_FORM_CONFIRM_CAPTION_BOTH As Integer = 4503
    Public Const TXT_FORM_CONFIRM_LABEL As Integer = 4505
    Public Const TXT_FORM_CONFIRM_LABEL_ACTION As Integer = 4506
    Public Const TXT_FORM_CONFIRM_LABEL_MASTER As Integer = 4507
    Public Const TXT_FORM_CONFIRM_LABEL_SLAVE As Integer = 4508
    Public Const TXT_FORM_CONFIRM_LABEL_SELECTED As Integer = 4509
    Public Const TXT_FORM_CONFIRM_LABEL_APPTS As Integer = 4510
    Public Const TXT_FORM_CONFIRM_BUTTON As Integer = 4510
    Public Const TXT_FORM_CONFIRM_BUTTON_OK As Integer = 4511
    Public Const TXT_FORM_CONFIRM_BUTTON_CANCEL As Integer = 4512
    Public Const TXT_FORM_CONFIRM_BUTTON_HELP As Integer = 4513
    Public Const TXT_FORM_CONFIRM_BUTTON_CLOSE As Integer = 4514
    Public Const TXT_FORM_CONFIRM_BUTTON_CONFIRM As Integer = 4515
    Public Const TXT_FORM_CONFIRM_BUTTON_DETAILS As Integer = 4516
    Public Const TXT_FORM_CONFIRM_BUTTON_ACTION As Integer = 4517
    ''' <summary>
    ''' Subgroups start on multiples of ten (4510, 4520, 4530), and their members count up from base
    ''' + 1, e.g. list columns 4521 to 4523.
    ''' </summary>
    Public Const TXT_FORM_CONFIRM_LVW As Integer = 4520
    Public Const TXT_FORM_CONFIRM_LVW_COL1 As Integer = 4521
    Public Const TXT_FORM_CONFIRM_LVW_COL2 As Integer = 4522
    Public Const TXT_FORM_CONFIRM_LVW_COL3 As Integer = 4523
    Public Const TXT_FORM_CONFIRM_MENU As Integer = 4530
    ''' <summary>
    ''' Menu entries run from 4531 through 4544, continuing past 4540 instead of stopping at the
    ''' next multiple of ten.
    ''' </summary>
    Public Const TXT_FORM_CONFIRM_MENU_CONFIRM As Integer = 4531
    Public Const TXT_FORM_CONFIRM_MENU_CREATEM As Integer = 4532
    Public Const TXT_FORM_CONFIRM_MENU_CREATES As Integer = 4533
    Public Const TXT_FORM_CONFIRM_MENU_DELETEM As Integer = 4534
    Public Const TXT_FORM_CONFIRM_MENU_DELETES As Integer = 4535
    Public Const TXT_FORM_CONFIRM_MENU_DELETEB As Integer = 4536
    Public Const TXT_FORM_CONFIRM_MENU_RECREATEM As Integer = 4537
    Public Const TXT_FORM_CONFIRM_MENU_RECREATES As Integer = 4538
    Public Const TXT_FORM_CONFIRM_MENU_CHANGEM As Integer = 4539
    Public Const TXT_FORM_CONFIRM_MENU_CHANGES As Integer = 4540
    Public Const TXT_FORM_CONFIRM_MENU_CHANGEB As Integer = 4541
    Public Const TXT_FORM_CONFIRM_MENU_RESET As Integer = 4542
    Public Const TXT_FORM_CONFIRM_MENU_DETAILS As Integer = 4543
    Public Const TXT_FORM_CONFIRM_MENU_REFUSE As Integer = 4544
    ' Details
    Public Const TXT_FORM_DETAILS_CAPTION As Short = 4300
    ''' <summary>
    ''' The Details IDs follow the Confirm layout 200 lower: caption variants 4301 to 4303 against
    ''' 4501 to 4503, buttons 4311 to 4314 against 4511 to 4514, and list columns 4321 to 4323
    ''' against 4521 to 4523.
    ''' </summary>
    Public Const TXT_FORM_DETAILS_CAPTION_MS As Integer = 4301
    Public Const TXT_FORM_DETAILS_CAPTION_SM As Integer = 4302
    Public Const TXT_FORM_DETAILS_CAPTION_BOTH As Integer = 4303
    Public Const TXT_FORM_DETAILS_LABEL As Integer = 4305
    Public Const TXT_FORM_DETAILS_BUTTON As Integer = 4310
    Public Const TXT_FORM_DETAILS_BUTTON_OK As Integer = 4311
    Public Const TXT_FORM_DETAILS_BUTTON_CANCEL As Integer = 4312
    Public Const TXT_FORM_DETAILS_BUTTON_HELP As Integer = 4313
    Public Const TXT_FORM_DETAILS_BUTTON_CLOSE As Integer = 4314
    Public Const TXT_FORM_DETAILS_LVW As Integer = 4320
    Public Const TXT_FORM_DETAILS_LVW_COL1 As Integer = 4321
    Public Const TXT_FORM_DETAILS_LVW_COL2 As Integer = 4322
    Public Const TXT_FORM_DETAILS_LVW_COL3 As Integer = 4323
    Public Const TXT_FORM_DETAILS_FIELD As Integer = 4330
    ''' <summary>
    ''' Field IDs are ten consecutive values, 4331 through 4340, all under the base 4330.
    ''' </summary>
    Public Const TXT_FORM_DETAILS_FIELD_SUBJECT As Integer = 4331
    Public Const TXT_FORM_DETAILS_FIELD_STARTDATE As Integer = 4332
    Public Const TXT_FORM_DETAILS_FIELD_ENDDATE As Integer = 4333
    Public Const TXT_FORM_DETAILS_FIELD_LOCATION As Integer = 4334
    Public Const TXT_FORM_DETAILS_FIELD_TRANSPARENCY As Integer = 4335
    Public Const TXT_FORM_DETAILS_FIELD_LASTMODIFIED As Integer = 4336
    Public Const TXT_FORM_DETAILS_FIELD_PRIORITY As Integer = 4337
    Public Const TXT_FORM_DETAILS_FIELD_CLASSIFICATION As Integer = 4338
    Public Const TXT_FORM_DETAILS_FIELD_ATTENDEES As Integer = 4339
    Public Const TXT_FORM_DETAILS_FIELD_BODY As Integer = 4340

    ' ICON
    ' Bestätigung
    Public Const ICON_FORM_CONFIRM As Short = 4400
    ''' <summary>
    ''' ICON_FORM_CONFIRM and ICON_FORM_CONFIRM_CHECKOFF share 4400. The Confirm icons occupy 4400
    ''' to 4406, and the Details icons start at the next ten, 4410.
    ''' </summary>
    Public Const ICON_FORM_CONFIRM_CHECKOFF As Short = 4400
    Public Const ICON_FORM_CONFIRM_CHECKON As Integer = 4401
    Public Const ICON_FORM_CONFIRM_NEW As Integer = 4402
    Public Const ICON_FORM_CONFIRM_DELETE As Integer = 4403
    Public Const ICON_FORM_CONFIRM_LEFT As Integer = 4404
    Public Const ICON_FORM_CONFIRM_RIGHT As Integer = 4405
    Public Const ICON_FORM_CONFIRM_BOTH As Integer = 4406
    ' Details
    Public Const ICON_FORM_DETAILS As Integer = 4410
    Public Const ICON_FORM_DETAILS_LEFT1 As Short = 4410
    Public Const ICON_FORM_DETAILS_LEFT2 As Integer = 4411
    Public Const ICON_FORM_DETAILS_RIGHT1 As Integer = 4412
    Public Const ICON_FORM_DETAILS_RIGHT2 As Integer = 4413

    ' Ergebnis von CompareAppts: Anzahl der verschiedenen Felder
    Public Enum enuEqualityLevel
        ''' <summary>
        ''' elEqual = 0 is the enum's only member, so under the count-of-differing-fields reading in
        ''' the comment above, zero means no field differs.
        ''' </summary>
        elEqual = 0
    End Enum

End Module
