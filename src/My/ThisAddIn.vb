Namespace My
''' <summary>
''' Because this is a Module inside the My namespace, its members are implicitly Shared and are
''' reached as My.ThisAddIn plus the member name, with no instance to create; Friend keeps them
''' visible only inside this assembly.
''' </summary>
Friend Module ThisAddIn
    ''' <summary>
    ''' Each metadata getter returns a fixed literal and computes nothing, so every call yields the
    ''' same text and editing a value means editing only its Return line.
    ''' </summary>
    Friend ReadOnly Property Name() As String
        Get
            Return "PTMApp"
        End Get
    End Property
    Friend ReadOnly Property AddInID() As String
        Get
            ' A braced GUID string that identifies the add-in to the host. Changing it makes the
            ' host treat this as a different add-in.
            Return "{4ed70f8d-8f7e-4888-8959-5d354c0fe11d}"
        End Get
    End Property
    ''' <summary>
    ''' The company text here and the underscored prefix on every ID in the IDs class are separate
    ''' literals, so changing this value leaves the IDs untouched.
    ''' </summary>
    Friend ReadOnly Property Company() As String
        Get
            Return "Fenbedex Engineering Inc."
        End Get
    End Property
    ''' <summary>
    ''' The version is returned as a plain string and nothing in this module parses it, so any
    ''' ordering a caller applies to it is string ordering, not numeric.
    ''' </summary>
    Friend ReadOnly Property Version() As String
        Get
            Return "2.13.197"
        End Get
    End Property
    Friend ReadOnly Property Description() As String
        Get
            Return "PTMApp Tools via ZENLELIN Clean Water Fund"
        End Get
    End Property
    Friend ReadOnly Property Author() As String
        Get
            Return "Paul Garrazo"
        End Get
    End Property
    ''' <summary>
    ''' The brackets let the Visual Basic keyword Date be used as a property name; the value is a
    ''' String rather than a Date, so a caller that needs a date must parse it.
    ''' </summary>
    Friend ReadOnly Property [Date]() As String
        Get
            Return "10/15/2019"
        End Get
    End Property

    ''' <summary>
    ''' Wraps a string in an ArcObjects UID for calls that look up components by UID. The value may
    ''' be a braced GUID or a ProgID such as "esriEditor.Editor".
    ''' </summary>
    Friend Function ToUID(ByVal id As String) As ESRI.ArcGIS.esriSystem.UID
        ' A fresh UIDClass object is created on every call, so two callers never share or
        ' overwrite each other's UID; the variable is typed as the UID interface that lookup calls
        ' accept.
        Dim uid As ESRI.ArcGIS.esriSystem.UID = New ESRI.ArcGIS.esriSystem.UIDClass()
        ' The string is assigned exactly as passed, with no trimming and no braces added, so a
        ' GUID must already carry its braces and a ProgID must already be spelled in full.
        uid.Value = id
        Return uid
    End Function

    ''' <summary>
    ''' Each ID is a fixed prefix followed by the class name, so a property and the suffix it
    ''' returns must change together. These strings have to match the IDs the add-in declares to the
    ''' framework, or the component is not found.
    ''' </summary>
    Friend Class IDs

        ''' <summary>
        ''' Every property in this class is Shared and read-only, so it is read as ThisAddIn.IDs
        ''' plus the member name without creating an IDs instance; each returns the common prefix,
        ''' which ends in the add-in name and an underscore, followed by its own class name.
        ''' </summary>
        Friend Shared ReadOnly Property clsReductionRatio As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsReductionRatio"
            End Get
        End Property
        Friend Shared ReadOnly Property clsReductionEfficiency As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsReductionEfficiency"
            End Get
        End Property

        ''' <summary>
        ''' The suffix repeats the property name exactly, so clsELR ends in "clsELR"; renaming one
        ''' without the other breaks the rule stated for this class.
        ''' </summary>
        Friend Shared ReadOnly Property clsELR As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsELR"
            End Get
        End Property

        Friend Shared ReadOnly Property clsSLR As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsSLR"
            End Get
        End Property

        Friend Shared ReadOnly Property clsScenarioAnalysis As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsScenarioAnalysis"
            End Get
        End Property

        Friend Shared ReadOnly Property clsOutputDataProducts As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsOutputDataProducts"
            End Get
        End Property

        Friend Shared ReadOnly Property clsHelp As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsHelp"
            End Get
        End Property

        Friend Shared ReadOnly Property clsAdminPTMA As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsAdminPTMA"
            End Get
        End Property

        Friend Shared ReadOnly Property clsIngestYields As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsIngestYields"
            End Get
        End Property

        ''' <summary>
        ''' A mistyped suffix compiles without error, because nothing checks these literals against
        ''' each other or against the declared IDs; the mismatch only appears when the component is
        ''' looked up and not found.
        ''' </summary>
        Friend Shared ReadOnly Property clsLicense As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsLicense"
            End Get
        End Property

        Friend Shared ReadOnly Property clsRankLandscape As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsRankLandscape"
            End Get
        End Property
        ''' <summary>
        ''' The four rank IDs differ only after "clsRank", so a copied line whose suffix is not
        ''' updated would give two properties the same ID.
        ''' </summary>
        Friend Shared ReadOnly Property clsRankFlow As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsRankFlow"
            End Get
        End Property
        Friend Shared ReadOnly Property clsRankPriority As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsRankPriority"
            End Get
        End Property
        Friend Shared ReadOnly Property clsRankWeighting As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsRankWeighting"
            End Get
        End Property


        Friend Shared ReadOnly Property clsIngestClip As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsIngestClip"
            End Get
        End Property

        Friend Shared ReadOnly Property clsIngestPreProcess As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsIngestPreProcess"
            End Get
        End Property

        Friend Shared ReadOnly Property clsCatchRUSLE As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsCatchRUSLE"
            End Get
        End Property

        Friend Shared ReadOnly Property clsCatchTT As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsCatchTT"
            End Get
        End Property

        Friend Shared ReadOnly Property clsCatchSDR As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsCatchSDR"
            End Get
        End Property

        Friend Shared ReadOnly Property clsCatchSediment As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsCatchSediment"
            End Get
        End Property

        ''' <summary>
        ''' clsCatchTNTP and clsCatchTN further down share the stem "clsCatchTN", so a
        ''' search-and-replace on that stem alters both IDs at once.
        ''' </summary>
        Friend Shared ReadOnly Property clsCatchTNTP As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsCatchTNTP"
            End Get
        End Property


        Friend Shared ReadOnly Property clsCatchGen As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsCatchGen"
            End Get
        End Property


        Friend Shared ReadOnly Property clsCatchRunoff As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsCatchRunoff"
            End Get
        End Property


        ''' <summary>
        ''' The suffix keeps the mixed casing of the property name, "BMPsuitability" with a
        ''' lower-case s, so it must be copied character for character.
        ''' </summary>
        Friend Shared ReadOnly Property clsBMPsuitability As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsBMPsuitability"
            End Get
        End Property

        Friend Shared ReadOnly Property clsBenefitsScreen As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsBenefitsScreen"
            End Get
        End Property

        Friend Shared ReadOnly Property clsCostOptimal As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsCostOptimal"
            End Get
        End Property
        ''' <summary>
        ''' This ID is its own literal, not a cut-down form of clsCatchTNTP above, so each of the
        ''' two can change without affecting the other.
        ''' </summary>
        Friend Shared ReadOnly Property clsCatchTN As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsCatchTN"
            End Get
        End Property
        Friend Shared ReadOnly Property clsCatchChannel As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsCatchChannel"
            End Get
        End Property

        ''' <summary>
        ''' clsSPI is a prefix of clsSPIrank just below, so a search on "clsSPI" matches both
        ''' properties and their returned strings.
        ''' </summary>
        Friend Shared ReadOnly Property clsSPI As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsSPI"
            End Get
        End Property
        Friend Shared ReadOnly Property clsSPIrank As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsSPIrank"
            End Get
        End Property

        Friend Shared ReadOnly Property clsBenefitGenTables As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsBenefitGenTables"
            End Get
        End Property

        Friend Shared ReadOnly Property clsBMPexclusion As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsBMPexclusion"
            End Get
        End Property

        ''' <summary>
        ''' IDs of the buttons in this add-in that invoke geoprocessing tools from the toolbox.
        ''' </summary>
        Friend Shared ReadOnly Property clsCatchSummarize As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsCatchSummarize"
            End Get
        End Property

        ''' <summary>
        ''' Like every entry here, this getter returns a constant string; no network or file access
        ''' happens when it is read.
        ''' </summary>
        Friend Shared ReadOnly Property clsWebUpdate As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsWebUpdate"
            End Get
        End Property

        Friend Shared ReadOnly Property clsCatchLakeRouting As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsCatchLakeRouting"
            End Get
        End Property

        Friend Shared ReadOnly Property clsCatchBuildsLake As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsCatchBuildsLake"
            End Get
        End Property

        Friend Shared ReadOnly Property clsCatchLakesScaleLoads As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsCatchLakesScaleLoads"
            End Get
        End Property

        ''' <summary>
        ''' "BMPACPF" is copied into the suffix in capitals exactly as in the property name.
        ''' </summary>
        Friend Shared ReadOnly Property clsBMPACPF As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsBMPACPF"
            End Get
        End Property
        Friend Shared ReadOnly Property clsBenefitsTTpre As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsBenefitsTTpre"
            End Get
        End Property
        ''' <summary>
        ''' This is the final ID; a new component gets a matching property here whose suffix equals
        ''' its class name.
        ''' </summary>
        Friend Shared ReadOnly Property clsExtensionPTMA As String
            Get
                Return "Fenbedex_Engineering_Inc_PTMApp_clsExtensionPTMA"
            End Get
        End Property

    End Class


End Module
End Namespace
