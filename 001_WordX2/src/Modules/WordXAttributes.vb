' Defines string constants: one namespace URI and a set of attribute names, each spelled as "attr"
' followed by a short name. The names are grouped into root-topic and root-container attributes.
' Because each is a Const, the compiler copies its value into every place that uses it, so a
' changed value reaches other assemblies only after they are rebuilt.
Namespace Modules

''' <summary>
''' Provides compile time values and settings.
''' </summary>
Friend Module WordXAttributes

	''' <summary>
	''' These attributes are applied to the root topic for a WordX map. 
	''' </summary>
	Friend Const NamespaceUri = "http://olympic-limited.co.uk/oWord/"
	Friend Const TableOfContents = "attrTOC"
	Friend Const CallOut = "attrCallOut"
	''' <summary>
	''' This key differs from CallOut only by the trailing s, so the two are separate, distinct
	''' keys.
	''' </summary>
	Friend Const CallOuts = "attrCallOuts"
	Friend Const Attachments = "attrAttachments"
	Friend Const ReviewComments = "attrReviewComments"
	Friend Const Spreadsheets = "attrSpreadSheets"

	'These attributes are applied the the root Container. 
	Friend Const ColumnHeaders = "attrColumnHeaders"
	Friend Const RowHeaders = "attrRowHeaders"
	Friend Const HyperlinkText = "attrHyperlinkText"
	Friend Const RelationshipText = "attrRelationshipText"
	Friend Const StandardIcons = "attrStandardIcons"
	Friend Const ShowInMap = "attrShowInMap"
	Friend Const MapImage = "attrMapImage"
	Friend Const TitlePage = "attrTitlePage"
	Friend Const TaskInfo = "attrTaskInfo"
	Friend Const TaskIcons = "attrTaskIcons"
	Friend Const Relationships = "attrRelationships"
	Friend Const Hyperlinks = "attrHyperlinks"
	Friend Const PageBreak = "attrPageBreak"
	Friend Const TopicImage = "attrTopicImage"
	Friend Const MapFloatingTopicAppendix = "attrMapFloatingTopicAppendix"
	Friend Const WordStyleName = "attrWordStyleName"
	Friend Const TemplateTimeStamp = "attrTemplateTimeStamp"
	''' <summary>
	''' The template's name and its path are held under two separate keys, not one combined value.
	''' </summary>
	Friend Const WordTemplateName = "attrWordTemplateName"
	Friend Const WordTemplatePath = "attrWordTemplatePath"
	Friend Const WordExportValue = "attrWordExportValue"
	Friend Const WordIndentValue = "attrWordIndentValue"
	Friend Const TableString = "attrTableString"
	Friend Const StyleString = "attrStyleString"
	Friend Const TableStyleName = "attrTableStyleName"
	Friend Const MapOverridesWordStyle = "attrMapOveridesWordStyle"
	Friend Const CustomProperties = "attrCustomProperties"
	Friend Const TopicNotes = "attrTopicNotes"

End Module
End Namespace
