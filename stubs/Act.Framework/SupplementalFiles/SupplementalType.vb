' Stand-in for the host's Act.Framework.SupplementalFiles.SupplementalType: kinds of files kept beside
' a database.
Namespace Act.Framework.SupplementalFiles
    Public Enum SupplementalType
        Template
        Templates
        Layout
        Report
        Query
        Queries
        Document
    End Enum
End Namespace
