''' <summary>
''' Keeps the SQL text fragments for reading header rows from Pro_OikTimol and detail rows from
''' Pro_OikTimolDetail as shared strings, grouped by table. Each column fragment carries its own
''' separator: the first column starts with a space, every other one with ", ", and an empty string
''' leaves that column out, so fragments concatenate in sequence into a select list. Nested classes
''' add lookup columns and the left outer join clauses that supply them.
''' </summary>
Public Class Pro_Timol_Properties
    Public Class Header
        ''' <summary>
        ''' Gives the header table the alias T1, which every Header column fragment and every join
        ''' condition below refers to.
        ''' </summary>
        Public Shared a As String = "Pro_OikTimol as T1"
#Region " Sql Select Properties "
        ''' <summary>
        ''' The one Header fragment without a leading comma, so it must come first in any select
        ''' list built from these.
        ''' </summary>
        Public Shared TimolID As String = " T1.TimolID"
        Public Shared Xrisi As String = ", T1.Xrisi"
        Public Shared TimolNum As String = ", T1.TimolNum"
        Public Shared TimolSeira As String = ", T1.TimolSeira"
        Public Shared TimolDateEkdos As String = ", T1.TimolDateEkdos"
        Public Shared TimoldateParal As String = ", T1.TimoldateParal"
        Public Shared TimolTmimaID As String = ", T1.TimolTmimaID"
        Public Shared TimolYpirID As String = ", T1.TimolYpirID"
        ''' <summary>
        ''' An empty fragment adds nothing when concatenated, so this column stays out of a select
        ''' list while its name stays available to code that concatenates it.
        ''' </summary>
        Public Shared TimolArBiblYpir As String = ""
        Public Shared TimolTypeID As String = ", T1.TimolTypeID"
        Public Shared TimolPromithID As String = ", T1.TimolPromithID"
        Public Shared TimolKatigID As String = ", T1.TimolKatigID"
        Public Shared TimolPerigr As String = ", T1.TimolPerigr"
        Public Shared OikExodaID As String = ", T1.OikExodaID"
        Public Shared OmadKratisID As String = ", T1.OmadKratisID"
        Public Shared TimolSxolia As String = ", T1.TimolSxolia"
        Public Shared DipArGLID As String = ""
        Public Shared DipArTaxID As String = ""
        Public Shared TimolArBiblGen As String = ""
        Public Shared TimolKodXrisisID As String = ""
        Public Shared TimolApothID As String = ""
        Public Shared TimolPosoForKratis As String = ""
        Public Shared OikTimolAnathID As String = ", T1.OikTimolAnathID"
        Public Shared FromTimolID As String = ""
        Public Shared TimolDateLog As String = ""
        Public Shared TimolApofasi As String = ", T1.TimolApofasi"
        Public Shared TimolPayDate As String = ""
        Public Shared DipArAnalID As String = ""
        Public Shared IsGrKin As String = ""
        Public Shared EntalProPlirID As String = ""

        Public Shared OikTimolTS As String = ""
        Public Shared Kepyo_Type As String = ""
        Public Shared OikErgaID As String = ""
        ''' <summary>
        ''' P_ID is also the key that links a header row to Pro_Timol_Cat_KA in the join below.
        ''' </summary>
        Public Shared P_ID As String = ", T1.P_ID"
#End Region
        Public Class Oikonomiki
#Region " Oikonomiki "
            ''' <summary>
            ''' These names carry no table alias, so in the query each must match a column in
            ''' exactly one joined table.
            ''' </summary>
            Public Shared OikTmimaDescr As String = ", OikTmimaDescr"
            Public Shared OikYpirDescr As String = ", OikYpirDescr"
            Public Shared OikTypeParastatikoyDescr As String = ", OikTypeParastatikoyDescr"
            Public Shared OikKatParastatikoy As String = ", OikKatParastatikoy"
            Public Shared OikExoCode As String = ", OikExoCode"
            Public Shared OikExoSort As String = ", OikExoSort"
            Public Shared OikTimolAnathDescr As String = ", OikTimolAnathDescr"
            Public Shared OikPromEponymia As String = ", OikPromEponymia"
            Public Shared OmadKratisDescr As String = ", OmadKratisDescr"
            Public Shared P_App_ID As String = ", P_App_ID"
            Public Shared P_Cat_Descr As String = ", P_Cat_Descr"
            Public Shared P_KA As String = ", P_KA"
            ''' <summary>
            ''' Left outer joins keep every header row even when a lookup ID is NULL or unmatched;
            ''' that row's lookup columns then come back NULL. Each clause ends with a space so the
            ''' concatenated clauses stay apart, and every condition needs the header table under
            ''' alias T1.
            ''' </summary>
            Public Shared Oikonomiki_Join As String = "left outer join OikTmima as T on T1.TimolTmimaID = T.OikTmimaID " & _
                                                      "left outer join OikYpir as Y on T1.TimolYpirID = Y.OikYpirID " & _
                                                      "left outer join OikTypeParastatikoy as TP on T1.TimolTypeID = TP.OikTypeParastatikoyID " & _
                                                      "left outer join OikKatParastatikoy as K on T1.TimolKatigID = K.OikKatParastID " & _
                                                      "left outer join OikExoda as E on T1.OikExodaID = E.OikExodaID " & _
                                                      "left outer join OikTimolAnath as A on T1.OikTimolAnathID = A.OikTimolAnathID " & _
                                                      "left outer join OikProm as P on T1.TimolPromithID = P.OikPromID " & _
                                                      "left outer join OikOmKratis as OK on T1.OmadKratisID = OK.OmadKratisID " & _
                                                      "left outer join Pro_Timol_Cat_KA as TC on T1.P_ID = TC.P_ID "
#End Region
        End Class
    End Class
    Public Class Detail
#Region " Sql Select Properties "
        ''' <summary>
        ''' Gives the detail table alias T1; sSQL places this right after " from ", and the detail
        ''' join conditions depend on it.
        ''' </summary>
        Public Shared b As String = "Pro_OikTimolDetail as T1"
        ''' <summary>
        ''' Must remain the only detail fragment without a leading comma, since sSQL puts it first.
        ''' </summary>
        Public Shared TimolDetailID As String = " T1.TimolDetailID"
        Public Shared TimolID As String = ", T1.TimolID"
        Public Shared OikEidosID As String = ", T1.OikEidosID"
        Public Shared TimolDetailPerigr As String = ", T1.TimolDetailPerigr"
        Public Shared MonadaMetris As String = ", T1.MonadaMetris"
        Public Shared Posotita As String = ", T1.Posotita"
        Public Shared TimiMonados As String = ", T1.TimiMonados"
        Public Shared EkptosiPerc As String = ", T1.EkptosiPerc"
        Public Shared EkptosiPoso As String = ", T1.EkptosiPoso"
        Public Shared KatharoPoso As String = ", T1.KatharoPoso"
        Public Shared FPAPoso As String = ", T1.FPAPoso"
        ''' <summary>
        ''' Empty fragments are still concatenated into sSQL but leave those columns out of its
        ''' select list.
        ''' </summary>
        Public Shared TimolDApothID As String = ""
        Public Shared TimolDKodXrisisID As String = ""
        Public Shared TimolDKatigID As String = ", T1.TimolDKatigID"
        Public Shared ToInventory As String = ""
        Public Shared OikTimolDetailTS As String = ""
        ''' <summary>
        ''' Declaration order does not matter; sSQL's concatenation order sets the column order, and
        ''' there FPAPerc comes fourth.
        ''' </summary>
        Public Shared FPAPerc As String = ", T1.FPAPerc"
#End Region
        Public Class Oikonomiki_D
#Region " Oikonomiki "
            Public Shared OikEidosShort As String = ", OikEidosShort"
            Public Shared OikEidosDescr As String = ", OikEidosDescr"
            Public Shared OikKatParastatikoy As String = ", OikKatParastatikoy"
            ''' <summary>
            ''' Alias T here names OikEidos and is separate from the T in the header join. A detail
            ''' row with a NULL or unmatched OikEidosID or TimolDKatigID is still returned, with
            ''' NULL lookup text.
            ''' </summary>
            Public Shared Oikonomiki_Join As String = "left outer join OikEidos as T on T1.OikEidosID = T.OikEidosID " & _
                                                      "left outer join OikKatParastatikoy as K on T1.TimolDKatigID = K.OikKatParastID "
#End Region
        End Class
    End Class
End Class
