' Stand-in for the ADOX (COM) enumerations used to describe a new client database; the database
' itself is a SQLite file written through Mono.Data.Sqlite (see Catalog).
Option Strict On
Option Explicit On

''' <summary>Column types (values as in ADOX).</summary>
Public Enum DataTypeEnum
    adInteger = 3
    adDouble = 5
    adDate = 7
    adBoolean = 11
    adGUID = 72
    adVarWChar = 202
End Enum

''' <summary>Kinds of key.</summary>
Public Enum KeyTypeEnum
    adKeyPrimary = 1
    adKeyForeign = 2
End Enum

''' <summary>What a relationship does to the related rows when a key is deleted or changed.</summary>
Public Enum RuleEnum
    adRINone = 0
    adRICascade = 1
End Enum

''' <summary>Column attributes: a column without adColNullable takes no Null.</summary>
<Flags()> _
Public Enum ColumnAttributesEnum
    adColFixed = 1
    adColNullable = 2
End Enum
