// Stand-in for the enums of MindManager's interop library (Mindjet.MindManager.Interop), with the values
// the add-in uses. MmEvent's values are the flags its event modules register.
namespace Mindjet.MindManager.Interop
{
    public enum MmEvent
    {
        mmEventTopicModified = 4,
        mmEventDocumentOpened = 16,
        mmEventDocumentClosed = 64,
        mmEventDocumentActivated = 128,
        mmEventSelectionChanged = 2048
    }

    public enum MmEventTime { mmEventTimePreEvent = 1, mmEventTimePostEvent = 2 }

    public enum MmRange { mmRangeAllTopics = 1 }

    public enum MmDocumentObjectType { mmDocumentObjectTypeTopic = 1, mmDocumentObjectTypeRelationship = 2 }

    public enum MmGraphicType { mmGraphicTypePng = 3 }

    public enum MmTaskPriority
    {
        mmTaskPriorityNone = 0,
        mmTaskPriority1, mmTaskPriority2, mmTaskPriority3, mmTaskPriority4, mmTaskPriority5,
        mmTaskPriority6, mmTaskPriority7, mmTaskPriority8, mmTaskPriority9
    }

    public enum MmDurationUnit
    {
        mmDurationUnitMinute = 1, mmDurationUnitHour, mmDurationUnitDay, mmDurationUnitWeek, mmDurationUnitMonth
    }

    public enum MmDataContainerType
    {
        mmDataContainerTypeNone = 0, mmDataContainerTypeCustomProperties, mmDataContainerTypeTable
    }
}
