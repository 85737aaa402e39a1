' Declares a delegate type for a method that takes one Topic and returns nothing.
Imports Mindjet.MindManager.Interop

Namespace Exporting
Friend Delegate Sub TopicExporter(ByVal topic As Topic)

End Namespace
