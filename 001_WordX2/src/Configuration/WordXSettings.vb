' Exposes the add-in's saved options as typed properties on one shared object that holds no values
' in memory. Every getter calls one of the imported registry helpers (boolean, string or numeric)
' with a fixed key name, and the matching setter passes that same key to the paired Set helper.
' Each read therefore goes back to the store, and each write goes straight out. Callers reach
' everything through Current. The settings cover program switches, per-export defaults whose keys
' end in D, prefix and table font settings, and text and colour values for callouts, task
' information, custom properties, review comments, spreadsheets, hyperlinks and relationships.
Imports WordX2.Modules.M_Registry_Functions

Namespace Configuration

	''' <summary>
	''' The class is sealed and its only constructor is private, so Current is the single instance.
	''' The class has no instance fields, so every property depends only on its key literal and the
	''' registry helper it calls.
	''' </summary>
	Friend NotInheritable Class WordXSettings

#Region "Private Fields"
		''' <summary>
		''' <see cref="WordXSettings" /> singleton instance.
		''' </summary>
		Private Shared ReadOnly _current As New WordXSettings

#End Region

#Region "Constructors"

		''' <summary>
		''' Singleton constructor.
		''' </summary>
		Private Sub New()
		End Sub

#End Region

#Region "Properties"

		''' <summary>
		''' Gets the singleton <see cref="WordXSettings" /> instance.
		''' </summary>
		Friend Shared ReadOnly Property Current() As WordXSettings
			Get
				' The shared ReadOnly field is initialised once by the runtime when the type is
				' first used. Every call here returns that same object without any locking in this
				' class.
				Return _current
			End Get
		End Property

#End Region

#Region "Program Settings"

		''' <summary>
		''' Like every property below, nothing is cached. A get reads the stored value afresh, so a
		''' value written through the same key elsewhere in the program is seen on the next read.
		''' </summary>
		Friend Property ShowWordXIcons() As Boolean
			Get
				' Getter and setter must use the identical key string. If the two literals drifted
				' apart, a value set here would never come back from the get.
				Return GetRegistryKeyBooleanSetting("wx2ShowWordXIcons")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2ShowWordXIcons", value)
			End Set
		End Property

		''' <summary>
		''' The stored key shortens Message to Msg. When tracing where this value lives, search for
		''' the key string rather than the property name.
		''' </summary>
		Friend Property ShowMessageCenterScreen() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2ShowMsgCenterScreen")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2ShowMsgCenterScreen", value)
			End Set
		End Property

		''' <summary>
		''' This is a boolean program switch like the two above. It uses the same boolean helper
		''' pair and has its own key.
		''' </summary>
		Friend Property ShowLicenceSplash() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2ShowLicenceSplash")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2ShowLicenceSplash", value)
			End Set
		End Property

		''' <summary>
		''' HyperlinkText and RelationshipText sit apart from their colour properties further down,
		''' but they belong to those families. Every other family keeps its Text property next to
		''' its four colour properties.
		''' </summary>
		Friend Property HyperlinkText() As String
			Get
				Return GetRegistryKeyStringSetting("wx2HyperlinkText")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2HyperlinkText", value)
			End Set
		End Property

		''' <summary>
		''' The relationship family's text lives here. Its four colour keys appear at the end of the
		''' class.
		''' </summary>
		Friend Property RelationshipText() As String
			Get
				Return GetRegistryKeyStringSetting("wx2RelationshipText")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2RelationshipText", value)
			End Set
		End Property

		''' <summary>
		''' The key is wx2UseDefaultOptions, without Export. Renaming the literal to match the
		''' property would make reads miss values already stored under the current name.
		''' </summary>
		Friend Property UseDefaultExportOptions() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2UseDefaultOptions")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2UseDefaultOptions", value)
			End Set
		End Property

		''' <summary>
		''' From here down to IncludeTaskIconsByDefault, each key ends in D and holds the stored
		''' default for one export option. All of these are booleans going through the boolean
		''' helper pair.
		''' </summary>
		Friend Property IncludeDocumentTitleByDefault() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2DocumentTitleD")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2DocumentTitleD", value)
			End Set
		End Property

		Friend Property IncludeTableOfContentsByDefault() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2TableOfContentsD")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2TableOfContentsD", value)
			End Set
		End Property

		''' <summary>
		''' MapImage in the key matches the property name. Not every default in this group follows
		''' that pattern.
		''' </summary>
		Friend Property IncludeMapImageByDefault() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2MapImageD")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2MapImageD", value)
			End Set
		End Property

		''' <summary>
		''' The key says MapStyleOverRide, with that casing, while the property says
		''' OverrideWordStyle. Keep the literal exactly as written, because existing stored values
		''' are found only by this name.
		''' </summary>
		Friend Property OverrideWordStyleByDefault() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2MapStyleOverRideD")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2MapStyleOverRideD", value)
			End Set
		End Property

		''' <summary>
		''' This follows the same D-suffixed default pattern, with the key naming the floating-topic
		''' appendix directly.
		''' </summary>
		Friend Property CreateFloatingTopicAppendixByDefault() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2FloatingTopicAppendixD")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2FloatingTopicAppendixD", value)
			End Set
		End Property

		Friend Property IncludeNotesByDefault() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2NotesD")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2NotesD", value)
			End Set
		End Property

		''' <summary>
		''' This controls the export default. TaskInformationText and the task colour keys lower
		''' down hold the presentation values for the same content.
		''' </summary>
		Friend Property IncludeTaskInformationByDefault() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2TaskInformationD")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2TaskInformationD", value)
			End Set
		End Property

		''' <summary>
		''' This is stored under wx2ImageD, not a key containing TopicImages. Use the property name
		''' only as a guide when searching the store.
		''' </summary>
		Friend Property IncludeTopicImagesByDefault() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2ImageD")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2ImageD", value)
			End Set
		End Property

		''' <summary>
		''' This is the hyperlink default. Its text lives at HyperlinkText and its colours near the
		''' end of the class.
		''' </summary>
		Friend Property IncludeHyperlinksByDefault() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2HyperlinksD")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2HyperlinksD", value)
			End Set
		End Property

		Friend Property IncludeAttachmentsByDefault() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2AttachmentsD")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2AttachmentsD", value)
			End Set
		End Property

		Friend Property IncludeRelationshipsByDefault() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2RelationshipsD")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2RelationshipsD", value)
			End Set
		End Property

		''' <summary>
		''' This pairs with the CustomProperties text and colour family further down, which supplies
		''' that content's wording and colours.
		''' </summary>
		Friend Property IncludeCustomPropertiesByDefault() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2CustomPropertiesD")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2CustomPropertiesD", value)
			End Set
		End Property

		''' <summary>
		''' Spreadsheet inclusion here pairs with the row and column header defaults that follow.
		''' Each of the three is still stored and read independently.
		''' </summary>
		Friend Property IncludeSpreadsheetsByDefault() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2SpreadsheetD")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2SpreadsheetD", value)
			End Set
		End Property

		Friend Property IncludeRowHeadersByDefault() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2RowHeadersD")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2RowHeadersD", value)
			End Set
		End Property

		Friend Property IncludeColumnHeadersByDefault() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2ColumnHeadersD")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2ColumnHeadersD", value)
			End Set
		End Property

		''' <summary>
		''' The key uses CallOut with a capital O. The Callout text and colour keys below spell it
		''' the same way, so match that spelling when adding related keys.
		''' </summary>
		Friend Property IncludeCalloutsByDefault() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2CallOutD")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2CallOutD", value)
			End Set
		End Property

		Friend Property IncludeReviewCommentsByDefault() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2ReviewCommentsD")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2ReviewCommentsD", value)
			End Set
		End Property

		''' <summary>
		''' This is standard icons, kept separate from task icons in the next property. Each has its
		''' own D-suffixed key.
		''' </summary>
		Friend Property IncludeStandardIconsByDefault() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2StandardIconsD")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2StandardIconsD", value)
			End Set
		End Property

		''' <summary>
		''' This is the last D-suffixed export default. The properties after it are not marked as
		''' defaults.
		''' </summary>
		Friend Property IncludeTaskIconsByDefault() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2TaskIconsD")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2TaskIconsD", value)
			End Set
		End Property

		''' <summary>
		''' This has no D suffix. The key is the full property name prefixed with wx2.
		''' </summary>
		Friend Property UseDefaultWordStyles() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2UseDefaultWordStyles")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2UseDefaultWordStyles", value)
			End Set
		End Property

		''' <summary>
		''' PrefixBold, PrefixUnderline and PrefixFontSize form one group of prefix formatting
		''' values. Each is stored under its own key.
		''' </summary>
		Friend Property PrefixBold() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2PrefixBold")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2PrefixBold", value)
			End Set
		End Property

		Friend Property PrefixUnderline() As Boolean
			Get
				Return GetRegistryKeyBooleanSetting("wx2PrefixUnderline")
			End Get
			Set(value As Boolean)
				SetRegistryKeyBooleanSetting("wx2PrefixUnderline", value)
			End Set
		End Property

		''' <summary>
		''' This goes through the numeric helper pair as an Integer. The class applies no range
		''' check, so a zero or negative size reaches callers unchanged as far as this class is
		''' concerned.
		''' </summary>
		Friend Property PrefixFontSize() As Integer
			Get
				Return GetRegistryKeyNumericSetting("wx2PrefixFontSize")
			End Get
			Set(value As Integer)
				SetRegistryKeyNumericSetting("wx2PrefixFontSize", value)
			End Set
		End Property

		''' <summary>
		''' This shares the numeric helpers and has the same absence of bounds checking as
		''' PrefixFontSize.
		''' </summary>
		Friend Property TableFontSize() As Integer
			Get
				Return GetRegistryKeyNumericSetting("wx2TableFontSize")
			End Get
			Set(value As Integer)
				SetRegistryKeyNumericSetting("wx2TableFontSize", value)
			End Set
		End Property

		''' <summary>
		''' Each of the Callout, TaskInformation, CustomProperties, ReviewComment and Spreadsheet
		''' families has Text, FontColor, TitleColor, BorderColor and TableColor keys. Each key is
		''' built as wx2 followed by the family name and the suffix. For example, wx2 + CallOut +
		''' FontColor gives wx2CallOutFontColor. Adding a family means adding five matching
		''' properties with the same key layout.
		''' </summary>
		Friend Property CalloutText() As String
			Get
				Return GetRegistryKeyStringSetting("wx2CallOutText")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2CallOutText", value)
			End Set
		End Property

		''' <summary>
		''' Colours are kept as plain strings. This class neither parses nor validates them, so the
		''' stored format is whatever callers write and expect to read back.
		''' </summary>
		Friend Property CalloutFontColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2CallOutFontColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2CallOutFontColor", value)
			End Set
		End Property

		Friend Property CalloutTitleColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2CallOutTitleColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2CallOutTitleColor", value)
			End Set
		End Property

		Friend Property CalloutBorderColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2CallOutBorderColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2CallOutBorderColor", value)
			End Set
		End Property

		Friend Property CalloutTableColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2CallOutTableColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2CallOutTableColor", value)
			End Set
		End Property

		''' <summary>
		''' This starts the TaskInformation family, which follows the same five-key layout as
		''' Callout.
		''' </summary>
		Friend Property TaskInformationText() As String
			Get
				Return GetRegistryKeyStringSetting("wx2TaskInformationText")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2TaskInformationText", value)
			End Set
		End Property

		Friend Property TaskInformationFontColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2TaskInformationFontColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2TaskInformationFontColor", value)
			End Set
		End Property

		Friend Property TaskInformationTitleColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2TaskInformationTitleColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2TaskInformationTitleColor", value)
			End Set
		End Property

		Friend Property TaskInformationBorderColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2TaskInformationBorderColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2TaskInformationBorderColor", value)
			End Set
		End Property

		Friend Property TaskInformationTableColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2TaskInformationTableColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2TaskInformationTableColor", value)
			End Set
		End Property

		''' <summary>
		''' This starts the CustomProperties family, using the same Text plus four colour keys.
		''' </summary>
		Friend Property CustomPropertiesText() As String
			Get
				Return GetRegistryKeyStringSetting("wx2CustomPropertiesText")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2CustomPropertiesText", value)
			End Set
		End Property

		Friend Property CustomPropertiesFontColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2CustomPropertiesFontColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2CustomPropertiesFontColor", value)
			End Set
		End Property

		Friend Property CustomPropertiesTitleColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2CustomPropertiesTitleColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2CustomPropertiesTitleColor", value)
			End Set
		End Property

		Friend Property CustomPropertiesBorderColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2CustomPropertiesBorderColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2CustomPropertiesBorderColor", value)
			End Set
		End Property

		Friend Property CustomPropertiesTableColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2CustomPropertiesTableColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2CustomPropertiesTableColor", value)
			End Set
		End Property

		''' <summary>
		''' The review family uses the singular ReviewComment in its keys. The export default key
		''' above uses the plural ReviewComments.
		''' </summary>
		Friend Property ReviewCommentText() As String
			Get
				Return GetRegistryKeyStringSetting("wx2ReviewCommentText")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2ReviewCommentText", value)
			End Set
		End Property

		Friend Property ReviewCommentFontColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2ReviewCommentFontColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2ReviewCommentFontColor", value)
			End Set
		End Property

		Friend Property ReviewCommentTitleColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2ReviewCommentTitleColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2ReviewCommentTitleColor", value)
			End Set
		End Property

		Friend Property ReviewCommentBorderColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2ReviewCommentBorderColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2ReviewCommentBorderColor", value)
			End Set
		End Property

		Friend Property ReviewCommentTableColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2ReviewCommentTableColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2ReviewCommentTableColor", value)
			End Set
		End Property

		''' <summary>
		''' This starts the Spreadsheet family, the last of the five complete groups.
		''' </summary>
		Friend Property SpreadsheetText() As String
			Get
				Return GetRegistryKeyStringSetting("wx2SpreadsheetText")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2SpreadsheetText", value)
			End Set
		End Property

		Friend Property SpreadsheetFontColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2SpreadsheetFontColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2SpreadsheetFontColor", value)
			End Set
		End Property

		Friend Property SpreadsheetTitleColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2SpreadsheetTitleColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2SpreadsheetTitleColor", value)
			End Set
		End Property

		Friend Property SpreadsheetBorderColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2SpreadsheetBorderColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2SpreadsheetBorderColor", value)
			End Set
		End Property

		Friend Property SpreadsheetTableColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2SpreadsheetTableColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2SpreadsheetTableColor", value)
			End Set
		End Property

		''' <summary>
		''' The Hyperlink family has only its four colour keys here. Its text is at HyperlinkText,
		''' near the top of the class.
		''' </summary>
		Friend Property HyperlinkFontColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2HyperlinkFontColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2HyperlinkFontColor", value)
			End Set
		End Property

		Friend Property HyperlinkTitleColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2HyperlinkTitleColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2HyperlinkTitleColor", value)
			End Set
		End Property

		Friend Property HyperlinkBorderColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2HyperlinkBorderColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2HyperlinkBorderColor", value)
			End Set
		End Property

		Friend Property HyperlinkTableColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2HyperlinkTableColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2HyperlinkTableColor", value)
			End Set
		End Property

		''' <summary>
		''' The Relationship colours mirror the Hyperlink layout, with the text stored separately at
		''' RelationshipText.
		''' </summary>
		Friend Property RelationshipFontColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2RelationshipFontColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2RelationshipFontColor", value)
			End Set
		End Property

		Friend Property RelationshipTitleColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2RelationshipTitleColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2RelationshipTitleColor", value)
			End Set
		End Property

		Friend Property RelationshipBorderColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2RelationshipBorderColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2RelationshipBorderColor", value)
			End Set
		End Property

		''' <summary>
		''' This is the last property. Any new setting should follow the same pattern, with a single
		''' key literal shared by get and set and the helper pair matching its type.
		''' </summary>
		Friend Property RelationshipTableColor() As String
			Get
				Return GetRegistryKeyStringSetting("wx2RelationshipTableColor")
			End Get
			Set(value As String)
				SetRegistryKeyStringSetting("wx2RelationshipTableColor", value)
			End Set
		End Property

#End Region

	End Class
End Namespace
