''' <summary>
''' The ArrayList is untyped, so caller and handler must agree on its contents.
''' </summary>
Delegate Sub updateTree(ByVal pass As ArrayList)
