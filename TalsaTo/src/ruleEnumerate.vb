' Numbers rule attributes 0 through 13 by declaration order, so inserting a member renumbers all
' later ones.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
<ComVisible(False)> Public Enum ruleEnumerate
    cRuleName
    cDocTypes
    cDocStatus
    cValidationLevel
    cQWField
    cFieldType
    cMacro
    cArguments
    cArgMacro
    cItemLines
    cEvent
    cUserFieldName
    cErrorLevel
    cCaseSensitive
End Enum
