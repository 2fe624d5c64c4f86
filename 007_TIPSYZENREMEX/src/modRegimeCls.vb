' Holds the data classes of the regime model. clsRegime carries one loaded regime: its raw file
' sections, yield rows as clsEconData, species codes, job tables and user-field values. The other
' classes describe product groups, product types and activities. Parsing and value-setting code
' fills these fields, and eCTType tags yield rows as before, after or at a cut.
Partial Module modRegime
    Public Class clsProductGroup
        Friend Name As String
        Friend LinkName As String
        Friend LinkUnit As String
        Friend cProdSpec() As clsProdSpec = {}
    End Class
    Public Class clsProdSpec
        Friend Species As String
        Friend SpeciesID As Integer
        Friend cSubType() As clsSubType = {}
    End Class
    Public Class clsSubType
        Friend ProductType As String
        Friend ProductTypeID As Integer
        Friend SubType As String
        Friend SubTypeID As Integer
        Friend VolUnit As String
        Friend Volume() As Double = {}
    End Class

    Public Class clsEconData
        Friend eCT As eCTType = eCTType.none
        ''' <summary>
        ''' Set on PostCT rows to the cEconData index of the matching CT row; -1 otherwise or when
        ''' no CT row was found.
        ''' </summary>
        Friend CTid As Integer = -1
        Friend ID As Double
        Friend YearSinceDisturbance As Double
        Friend Height As Double
        Friend VolGross As Double
        Friend VolMerch As Double
        Friend StemsGross As Double
        Friend StemsMerch As Double
        Friend VptGross As Double
        Friend VptMerch As Double
        Friend LRF As Double
        ''' <summary>
        ''' One volume per entry of the owning regime's cSpecCode, in the same order.
        ''' </summary>
        Friend LogVolBySpec() As Double = {}

    End Class

    Public Class clsProductType
        Friend Name As String
        Friend SubType() As clsSubTypeValue = {}
        Friend ValueYear As Integer
        Friend Unit As String
    End Class
    Public Class clsSubTypeValue
        Friend Name As String
        Friend Value() As Double = {}
    End Class
    Public Class clsActivity
        Friend ActivityTemplateName As String
        Friend Year As Integer
        Friend Checked As Boolean
        Friend MethodName As String
        Friend CalculatedRate As Double
    End Class
    ''' <summary>
    ''' One stored value of a global variable. ID is its position in the variable's item list, or -1
    ''' when no item matched.
    ''' </summary>
    Public Class clsUserField
        Friend InputName As String
        Friend GlobalID As Integer
        Friend Value As String
        Friend Desc As String
        Friend ID As Integer
        Friend CreatedOn As Date
        Friend ColID As Integer = -1
        Friend RowID As Integer = -1
        Friend nxtFieldID As Integer
        Friend prvFieldID As Integer

        Friend GYLocked As Boolean

        Friend Ident As String

    End Class

    Public Class clsRegime
        Friend GYModel As String = ""

        Friend sName As String
        Friend sFilename As String
        Friend path As String
        Friend curProductID As Integer = -1
        Friend curEconDataID As Integer = -1

        Friend cProductGroups() As clsProductGroup = {}
        Friend cEconData() As clsEconData = {}
        Friend cSpecCode() As String = {}

        ''' <summary>
        ''' Indexed (section, row) with sections aligned to JobSections; it starts with no sections
        ''' and no rows.
        ''' </summary>
        Friend JobData(,) As Double = New Double(-1, -1) {}
        Friend JobSections() As String = {}

        Friend cActivities() As clsActivity = {}

        ''' <summary>
        ''' For each global ID, the index in cUserField of the current value, or -1 when unset; its
        ''' length follows the GlobalVars registry.
        ''' </summary>
        Friend iFieldIndex() As Integer = {}
        Friend cUserField() As clsUserField = {}

        Friend AppType As String
        Friend View As String

        Friend Header As String
        Friend ShortHeader As String = ""
        Friend Data() As String = {}
        Friend RunInfo() As String = {}

        ''' <summary>
        ''' -1 means the file gave no value; loading then falls back to defaults.
        ''' </summary>
        Friend CurrentAge As Integer = -1
        Friend HarvestAge As Integer = -1

        Friend PlotsyNone() As String = {}

        Public Overrides Function ToString() As String
            Return Me.sName
        End Function

    End Class
    Public Enum eCTType
        none
        PreCT
        PostCT
        CT
    End Enum


End Module
