''' <summary>
''' Lists four mapping outcomes: one-to-one, one-to-many, none, or an unrecognised code.
''' </summary>
Public Enum MappingRelationship
    OneToOne
    OneToMany
    None
    UnrecognisedCode
End Enum
