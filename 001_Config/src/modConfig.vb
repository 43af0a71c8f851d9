''' <summary>
''' The configuration document (dbr.cnf) that a wizard reads on load and writes on Finish.
''' </summary>
Module modConfig
    Friend cnf As XDocument
End Module
