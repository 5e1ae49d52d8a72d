' Callbacks a listener receives when a topic is removed, added, updated or changed.
Imports journal.tablet
Public Interface TopicVisibilityListener
  Sub removeTopic(ByRef prop As TabletProperty)
  Sub addTopic(ByRef prop As TabletProperty)
  Sub updateTopic(ByRef prop As TabletProperty)
  Sub changeTopic(ByRef prop As TabletProperty)
End Interface
