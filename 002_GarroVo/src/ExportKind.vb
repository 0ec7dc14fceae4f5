''' <summary>
''' What a new newsletter starts from.
''' </summary>
Friend Enum ExportKind
    Blank
    FactoryDefault
    PersonalDefault
    Plugin
    Template
End Enum
