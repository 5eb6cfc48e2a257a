''' <summary>
''' Gives access to the ZklSz rows nested under the Zkl dataset inside BPMandant and exposes
''' nineteen of their columns as public field variables. BPMandant_Zkl_ZklSz_Initialisieren opens
''' the nested dataset once, guarded by the MANDANT_ZKL_ZKLSZ key in the shared
''' BPTabelleInitialisiert collection, and then binds the fields through
''' BPKonstMandant_ZKL_ZKLSZ_init. BPPreisberechnung in mdlBPKonstMandant_Zkl walks these rows and
''' reads Nr, VkLw1ZusSz, VkLw1ZusBet and VkLw1RdGrp. This initialisation must therefore run before
''' a price is calculated.
''' </summary>
Module mdlBPKonstMandant_ZKL_ZklSz

    '------------------------------------------------------------------------------------'
    '                              Datensatzvariablen
    '------------------------------------------------------------------------------------'
    '*************************************************************'
    '*************  Datensatz-Klassen-Variable
    '*************************************************************'
    Public BPMandant_Zkl_ZklSz As BpNT.AutoDataSet

    '*************************************************************'
    '*************  Datenfeld-Klassen-Variable
    '*************************************************************'
    Public BPMandant_ZKL_ZKLSZ_Nr As BpNT.AutoField = Nothing
    ''' <summary>
    ''' These variables stay Nothing until the init routine binds them. BPPreisberechnung
    ''' dereferences several of them directly, so reading one before initialisation raises a null
    ''' reference.
    ''' </summary>
    Public BPMandant_ZKL_ZKLSZ_MinVkBerechKz As BpNT.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_MinVkZusBet As BpNT.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_MinVkRdGrp As BpNT.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_VkLW1BerechKz As BpNT.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_VkLw1ZusSz As BpNT.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_VkLw1ZusBet As BpNT.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_VkLw1RdGrp As BpNT.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_VkLW2BerechKz As BpNT.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_VkLw2ZusSz As BpNT.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_VkLw2ZusBet As BpNT.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_VkLw2RdGrp As BpNT.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_IstNtKz As BpNT.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_ArbZtMinVKBerechKz As BpNT.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_MinVkArbZtZusSz As BpNT.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_ArbZtVkLw1BerechKz As BpNT.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_VkLw1ArbZtZusSz As BpNT.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_ArbZtVkLw2BerechKz As BpNT.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_VkLw2ArbZtZusSz As BpNT.AutoField = Nothing

    '******************************************************************************
    'BPMandant_Zkl_ZklSz_init: Initialisierung aller 
    'Datenfeld-Variablen Die Datenfeld-Variablen müssen 
    'für jeden Zugriff neu festgelegt werden.
    '******************************************************************************
    Public Sub BPKonstMandant_ZKL_ZKLSZ_init()
        ' With On Error Resume Next, a column that cannot be found does not stop the routine. Its
        ' variable keeps its previous value (Nothing on first use), the remaining columns are
        ' still bound, and nothing is logged.
        On Error Resume Next
        BPMandant_ZKL_ZKLSZ_Nr = BPMandant_Zkl_ZklSz.Fields("Nr")
        BPMandant_ZKL_ZKLSZ_MinVkBerechKz = BPMandant_Zkl_ZklSz.Fields("MinVkBerechKz")
        BPMandant_ZKL_ZKLSZ_MinVkZusBet = BPMandant_Zkl_ZklSz.Fields("MinVkZusBet")
        BPMandant_ZKL_ZKLSZ_MinVkRdGrp = BPMandant_Zkl_ZklSz.Fields("MinVkRdGrp")
        BPMandant_ZKL_ZKLSZ_VkLW1BerechKz = BPMandant_Zkl_ZklSz.Fields("VkLW1BerechKz")
        BPMandant_ZKL_ZKLSZ_VkLw1ZusSz = BPMandant_Zkl_ZklSz.Fields("VkLw1ZusSz")
        BPMandant_ZKL_ZKLSZ_VkLw1ZusBet = BPMandant_Zkl_ZklSz.Fields("VkLw1ZusBet")
        BPMandant_ZKL_ZKLSZ_VkLw1RdGrp = BPMandant_Zkl_ZklSz.Fields("VkLw1RdGrp")
        BPMandant_ZKL_ZKLSZ_VkLW2BerechKz = BPMandant_Zkl_ZklSz.Fields("VkLW2BerechKz")
        BPMandant_ZKL_ZKLSZ_VkLw2ZusSz = BPMandant_Zkl_ZklSz.Fields("VkLw2ZusSz")
        BPMandant_ZKL_ZKLSZ_VkLw2ZusBet = BPMandant_Zkl_ZklSz.Fields("VkLw2ZusBet")
        BPMandant_ZKL_ZKLSZ_VkLw2RdGrp = BPMandant_Zkl_ZklSz.Fields("VkLw2RdGrp")
        BPMandant_ZKL_ZKLSZ_IstNtKz = BPMandant_Zkl_ZklSz.Fields("IstNtKz")
        BPMandant_ZKL_ZKLSZ_ArbZtMinVKBerechKz = BPMandant_Zkl_ZklSz.Fields("ArbZtMinVKBerechKz")
        BPMandant_ZKL_ZKLSZ_MinVkArbZtZusSz = BPMandant_Zkl_ZklSz.Fields("MinVkArbZtZusSz")
        BPMandant_ZKL_ZKLSZ_ArbZtVkLw1BerechKz = BPMandant_Zkl_ZklSz.Fields("ArbZtVkLw1BerechKz")
        BPMandant_ZKL_ZKLSZ_VkLw1ArbZtZusSz = BPMandant_Zkl_ZklSz.Fields("VkLw1ArbZtZusSz")
        BPMandant_ZKL_ZKLSZ_ArbZtVkLw2BerechKz = BPMandant_Zkl_ZklSz.Fields("ArbZtVkLw2BerechKz")
        BPMandant_ZKL_ZKLSZ_VkLw2ArbZtZusSz = BPMandant_Zkl_ZklSz.Fields("VkLw2ArbZtZusSz")

    End Sub
    '*****************************************************************************************************'
    ' Datensätze für Parameter - Mandant - Zuschlagskalkulationen - Zuschlagskalkulationssätze	
    '*****************************************************************************************************'
    Public Function BPMandant_Zkl_ZklSz_Initialisieren() As Boolean
        ' The Then branch is empty on purpose: a table already in the registry goes straight to
        ' Return True without being fetched again or repositioned.
        If BPTabelleInitialisiert.Contains("MANDANT_ZKL_ZKLSZ") Then
        Else
            '-------------------------------------------------------'
            ' DataSet initialisieren
            '-------------------------------------------------------'
            Try
                ' Reaches the rows through two levels of nesting. If BPMandant or the Zkl level is
                ' missing, the exception lands in the Catch below.
                BPMandant_Zkl_ZklSz = BPMandant.NestedDataSets.Item("Zkl").NestedDataSets.Item("ZklSz")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle ZklSz (Parameter - Zuschlagskalkulationen " & _
                     "- Zuschlagskalkulationssätze) zu initialisieren." & vbCrLf
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPMandant_Zkl_ZklSz_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, _
                     "Fehler beim Zugriff auf " & BPProgrammversion)
                ' Returns before the key is added, so a later call retries the lookup.
                Return False
            End Try

            ' The key is registered before moving to the first row and binding the fields.
            BPTabelleInitialisiert.Add("MANDANT_ZKL_ZKLSZ")
            BPMandant_Zkl_ZklSz.First()
            BPKonstMandant_ZKL_ZKLSZ_init()

        End If
        Return True
    End Function
End Module
