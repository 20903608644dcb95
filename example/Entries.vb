''' <summary>
''' The entry points of the example host, one public Sub per job, each taking the command line after its name.
''' The jobs' entry points are in Entries.*.vb.
''' </summary>
Partial Public Module Entries
End Module
