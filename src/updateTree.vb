''' <summary>
''' The ArrayList is untyped, so caller and handler must agree on its contents.
''' </summary>
Delegate Sub updateTree(ByVal pass As ArrayList)

''' <summary>
''' Hands a log line from a worker thread to the thread that owns the log box.
''' </summary>
Delegate Sub updateLog(ByVal mystring As String)
