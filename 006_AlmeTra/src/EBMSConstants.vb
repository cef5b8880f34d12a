''' <summary>
''' Holds the shared constants for the application: single-letter area designators, a help-link
''' base, the default font, license-exceed message templates for each language, and a nested class
''' of document subject codes. Because the module is public, its members can be used unqualified
''' throughout the project. Public Const values are copied into referencing assemblies when they are
''' compiled, so changing a value needs a rebuild of every project that uses it.
''' </summary>
Public Module EBMSConstants
    ''' <summary>
    ''' This is two letters, unlike the single-letter designators below.
    ''' </summary>
    Public Const Registration As String = "ER"

    ''' <summary>
    ''' The designator letters are all distinct; a new area needs an unused letter.
    ''' </summary>
    Public Const EvtSalesDesig As String = "C"
    ''' <summary>
    ''' The letters are not always the area's initial (C for event sales, A for receivables, K for
    ''' speakers), so always look a letter up through its constant and never build it from the area
    ''' name. E is not among the single-letter designators, so testing only the first character
    ''' never confuses one of them with Registration.
    ''' </summary>
    Public Const TourSalesDesig As String = "T"
    Public Const PubRelDesig As String = "L"
    Public Const PersDesig As String = "P"
    Public Const MemberDesig As String = "M"
    Public Const SupplDesig As String = "S"
    Public Const VisInqDesig As String = "V"
    Public Const RegisDesig As String = "R"
    Public Const ReceivablesDesig As String = "A"
    Public Const SpeakerDesig As String = "K"
    Public Const InventoryDesig As String = "I"
    Public Const JobDesig As String = "J"

    ''' <summary>
    ''' The value ends with an empty UID query parameter, so a caller builds the full link by
    ''' appending the identifier directly, with no separator.
    ''' </summary>
    Public Const EBMSWebHelpLink As String = "http://help.example/hlp/hlp_p1_main.aspx?UID="

    ''' <summary>
    ''' Pair this family with EBMSFontSize so that forms built from these two constants share one
    ''' font.
    ''' </summary>
    Public Const EBMSFontFamily As String = "Tahoma"
    ''' <summary>
    ''' 8.25 pt is the standard Windows Forms default size, so forms using this font keep their
    ''' default layout.
    ''' </summary>
    Public Const EBMSFontSize As Single = 8.25F

    ''' <summary>
    ''' Every exceed message carries &lt;xx&gt; for the users being served and &lt;yy&gt; for the
    ''' licensed maximum. A translation must keep both tokens exactly.
    ''' </summary>
    Public Const EnglishExceedMessage As String = "EBMS is currently serving <xx> users which exceeds the maximum number of <yy> users licensed by your organization.  You may proceed subject to recurring license alerts as appropriate.  Should you encounter recurring alerts, please arrange to procure additional EBMS licenses."
    ''' <summary>
    ''' Each message holds each token once, and every shown message has &lt;xx&gt; before
    ''' &lt;yy&gt;. A translation may reorder them, so fill them by replacing the tokens, not by
    ''' position. For example, replacing &lt;xx&gt; with 12 and &lt;yy&gt; with 10 gives "serving 12
    ''' users which exceeds the maximum number of 10 users". The messages are separate constants,
    ''' not a table, so the caller picks the one for the current language.
    ''' </summary>
    Public Const GermanExceedMessage As String = "Derzeit bedient EBMS <xx> Benutzer, was die von Ihnen lizenzierte maximale Benutzerzahl von <yy> übersteigt. Sie können die Anmeldung trotz der Warnung fortsetzen. Sollten Sie diese Meldung jedoch öfter erhalten, wenden Sie sich bitte an GARSAZA um weitere Lizenzen zu erwerben."
    Public Const FrenchExceedMessage As String = "Il y a actuellement <xx> utilisateurs connectés à EBMS, excédant le nombre de <yy> licences souscrites par votre organisation.  Vous pouvez continuer à travailler, mais ces alertes pourront se répéter le cas échéant.  Si ces alertes se produisent fréquemment, merci de bien vouloir acquérir des licences supplémentaires."
    Public Const SpanishExceedMessage As String = "EBMS está sirviendo a <xx> usuarios en este momento, lo que excede el máximo número de <yy> licencias determinadas para su organización. Puede continuar pero seguirá recibiendo alertas de licencias apropiadamente. Si continua recibiendo estas alertas con frecuencia, por favor contáctenos para adquirir licencias adicionales de EBMS"
    Public Const ChineseExceedMessage As String = "EBMS is currently serving <xx> users which exceeds the maximum number of <yy> users licensed by your organization.  You may proceed subject to recurring license alerts as appropriate.  Should you encounter recurring alerts, please arrange to procure additional EBMS licenses."
    Public Const ChineseTraditionalExceedMessage As String = "EBMS is currently serving <xx> users which exceeds the maximum number of <yy> users licensed by your organization.  You may proceed subject to recurring license alerts as appropriate.  Should you encounter recurring alerts, please arrange to procure additional EBMS licenses."
    Public Const PortugueseExceedMessage As String = "EBMS está servindo atualmente <xx> usuários dos quais excedem o número máximo de <yy> usuários licenciados pela sua organização. Você poderá proceder sujeito a alertas de licença recorrentes conforme apropriado. Caso encontre alertas recorrentes, por favor considere compra de licenças EBMS adicionais."
    Public Const JapaneseExceedMessage As String = "EBMS is currently serving <xx> users which exceeds the maximum number of <yy> users licensed by your organization.  You may proceed subject to recurring license alerts as appropriate.  Should you encounter recurring alerts, please arrange to procure additional EBMS licenses."
    Public Const TurkishExceedMessage As String = "EBMS is currently serving <xx> users which exceeds the maximum number of <yy> users licensed by your organization.  You may proceed subject to recurring license alerts as appropriate.  Should you encounter recurring alerts, please arrange to procure additional EBMS licenses."

    ''' <summary>
    ''' The codes are two or three letters long, so compare whole codes. A prefix test for "TX"
    ''' would also match "TXA".
    ''' </summary>
    Public Class DocumentSubjectConst
        ''' <summary>
        ''' The 29 codes are distinct and all uppercase. TaxReport and Quote have two letters and
        ''' the others have three.
        ''' </summary>
        Public Const Account As String = "ACD"
        ''' <summary>
        ''' Event is a Visual Basic keyword, so the name is bracketed.
        ''' </summary>
        Public Const [Event] As String = "EVD"
        Public Const Contract As String = "CND"
        Public Const EventAnalysis As String = "EAD"
        ''' <summary>
        ''' GLTemplate (GLA) and GLAccount (GLI) share the GL prefix, so only a comparison of the
        ''' whole code tells them apart.
        ''' </summary>
        Public Const GLTemplate As String = "GLA"
        Public Const Issue As String = "ISD"
        Public Const Resource As String = "RSM"
        ''' <summary>
        ''' The four ST codes cover the analysis, account, event and job templates. GLTemplate and
        ''' TaxReportTemplate do not start with ST, so an ST prefix test would miss them.
        ''' </summary>
        Public Const AnalysisTemplate As String = "STA"
        Public Const AccountTemplate As String = "STK"
        Public Const EventTemplate As String = "STE"
        Public Const Block As String = "BLK"
        Public Const JobTemplate As String = "STJ"
        Public Const Organization As String = "ORG"
        Public Const Group As String = "GRP"
        Public Const Personal As String = "PRS"
        Public Const GLAccount As String = "GLI"
        Public Const PurchaseOrder As String = "PUR"
        Public Const Requisitions As String = "REQ"
        Public Const Invoice As String = "INV"
        Public Const FixedAsset As String = "FXD"
        Public Const Inventory As String = "ITD"
        Public Const TaxReport As String = "TX"
        Public Const TaxReportTemplate As String = "TXA"
        Public Const Quote As String = "QT"
        Public Const Order As String = "ORD"
        ''' <summary>
        ''' Some codes do not follow their names (Voucher is APV, Project is CAM, Space is RES), so
        ''' always refer to a code through its constant.
        ''' </summary>
        Public Const Voucher As String = "APV"
        Public Const Project As String = "CAM"
        Public Const Exhibitor As String = "EXH"
        Public Const Space As String = "RES"

    End Class

End Module
