''' <summary>
''' Flattens a project's bill-of-quantities hierarchy, held in the DataSet tables staProjekteHG, OG,
''' LG, ULG, ULGPos and ULGPosFolgePos, into one table of string columns. The public entry point
''' creates 27 columns and then walks the levels from the top down. At each level the children are
''' selected by the parent's ID and sorted by number, and their number, heading and values are
''' copied into an ONLV4Liste structure; the code then either descends or writes a row through
''' MakeONLV4ListeSchreiben. The structure is passed by value, so each level works on its own copy
''' and fields filled deeper never leak back to siblings. LG and ULG rows are written before their
''' children, while HG, OG and positions that have children produce rows only through their
''' descendants.
''' </summary>
Module modONLV4MakeListe
    ''' <summary>
    ''' dtONLV4Liste must not already contain any of these columns, because Columns.Add throws on a
    ''' duplicate name. Every column is typed String, so numbers and quantities are stored as their
    ''' text.
    ''' </summary>
    Sub ONLV4MakeListe(ByRef dsONLV4 As DataSet, ByRef dtONLV4Liste As DataTable, ByVal strIDProjekte As String)

        'Spalten der Listentabelle aufbauen

        dtONLV4Liste.Columns.Add("IDProjekteDaten", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("IDProjekte", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("IDProjekteHG", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("IDProjekteOG", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("IDProjekteLG", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("IDProjekteULG", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("IDProjekteULGPos", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("IDProjekteULGPosFolgePos", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("HGOG", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("LGULFPos", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("LGULGPosFPos", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("HG", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("HGUeberschrift", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("OG", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("OGUeberschrift", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("LG", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("LGUeberschrift", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("ULG", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("ULGUeberschrift", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("Pos", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("PosStichwort", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("FPos", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("FPosStichwort", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("Bezeichnung", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("Einheit", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("Leistungsteil", Type.GetType("System.String"))
        dtONLV4Liste.Columns.Add("LVMenge", Type.GetType("System.String"))

        MakeHGDaten(dsONLV4, dtONLV4Liste, strIDProjekte)
    End Sub

    ''' <summary>
    ''' Main groups of the project are processed in HGNr order; when there is no match, nothing is
    ''' written and the table keeps only its columns. A main group with no OG rows becomes a single
    ''' row with only its HG fields set.
    ''' </summary>
    Private Sub MakeHGDaten(ByRef dsONLV4 As DataSet, ByRef dtONLV4Liste As DataTable, ByVal strIDProjekte As String)

        Dim drAktHG As DataRow
        Dim drHG() As DataRow = dsONLV4.Tables("staProjekteHG").Select("IDProjekte = '" & strIDProjekte & "'",
                                                                       "HGNr")

        If drHG.Length > 0 Then
            For Each drAktHG In drHG
                Dim aktONLV4Liste As ONLV4Liste

                ' A first GUID per main group; MakeONLV4ListeSchreiben gives each row its own.
                aktONLV4Liste.strIDProjekteDaten = Guid.NewGuid.ToString
                aktONLV4Liste.strIDProjekte = strIDProjekte
                ' Every field below the project ID starts as "", so the writer treats levels not
                ' yet filled as absent; deeper routines overwrite only their own level's fields,
                ' and only on their own copies.
                aktONLV4Liste.strIDProjekteHG = ""
                aktONLV4Liste.strIDProjekteOG = ""
                aktONLV4Liste.strIDProjekteLG = ""
                aktONLV4Liste.strIDProjekteULG = ""
                aktONLV4Liste.strIDProjekteULGPos = ""
                aktONLV4Liste.strIDProjekteULGPosFolgePos = ""
                aktONLV4Liste.strHGNr = ""
                aktONLV4Liste.strHGUeberschrift = ""
                aktONLV4Liste.strOGNr = ""
                aktONLV4Liste.strOGUeberschrift = ""
                aktONLV4Liste.strLGNr = ""
                aktONLV4Liste.strLGUeberschrift = ""
                aktONLV4Liste.strULGNr = ""
                aktONLV4Liste.strULGUeberschrift = ""
                aktONLV4Liste.strGrundtextNr = ""
                aktONLV4Liste.strPosStichwort = ""
                aktONLV4Liste.strFolgepositionNr = ""
                aktONLV4Liste.strFPosStichwort = ""
                aktONLV4Liste.strEinheit = ""
                aktONLV4Liste.strLeistungsteil = ""
                aktONLV4Liste.strLVMenge = ""


                aktONLV4Liste.strIDProjekteHG = drAktHG.Item("IDProjekteHG").ToString
                ' ToString turns a DBNull number or heading into "", as for the ID above.
                aktONLV4Liste.strHGNr = drAktHG.Item("HGNr").ToString
                aktONLV4Liste.strHGUeberschrift = drAktHG.Item("HGUeberschrift").ToString

                ' This lookup only decides whether to descend; MakeOGDaten runs the same Select
                ' again to loop over the rows.
                Dim drOG() As DataRow = dsONLV4.Tables("staProjekteOG").Select("IDProjekteHG = '" & aktONLV4Liste.strIDProjekteHG & "'",
                                                                               "OGNr")
                If drOG.Length > 0 Then
                    MakeOGDaten(dsONLV4, dtONLV4Liste, aktONLV4Liste)
                Else
                    MakeONLV4ListeSchreiben(dtONLV4Liste, aktONLV4Liste)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Receives a copy of the HG-level values, and each pass overwrites the OG fields on that copy.
    ''' LG and deeper fields are set only on the callees' own copies, so every OG starts with them
    ''' empty.
    ''' </summary>
    Private Sub MakeOGDaten(ByRef dsONLV4 As DataSet, ByRef dtONLV4Liste As DataTable, ByVal aktONLV4Liste As ONLV4Liste)
        Dim drAktOG As DataRow
        Dim drOG() As DataRow = dsONLV4.Tables("staProjekteOG").Select("IDProjekteHG = '" & aktONLV4Liste.strIDProjekteHG & "'",
                                                                       "OGNr")

        If drOG.Length > 0 Then

            For Each drAktOG In drOG
                aktONLV4Liste.strIDProjekteOG = drAktOG.Item("IDProjekteOG").ToString
                aktONLV4Liste.strOGNr = drAktOG.Item("OGNr").ToString
                aktONLV4Liste.strOGUeberschrift = drAktOG.Item("OGUeberschrift").ToString


                ' An OG without LG rows is written as a row that ends at OG level; otherwise only
                ' its descendants produce rows and the OG gets none of its own.
                Dim drLG() As DataRow = dsONLV4.Tables("staProjekteLG").Select("IDProjekteOG = '" & aktONLV4Liste.strIDProjekteOG & "'",
                                                                               "LGNr")
                If drLG.Length > 0 Then
                    MakeLGDaten(dsONLV4, dtONLV4Liste, aktONLV4Liste)
                Else
                    MakeONLV4ListeSchreiben(dtONLV4Liste, aktONLV4Liste)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Each pass sets the LG fields on this copy, leaving the ULG and position fields "" as
    ''' inherited from the OG level.
    ''' </summary>
    Private Sub MakeLGDaten(ByRef dsONLV4 As DataSet, ByRef dtONLV4Liste As DataTable, ByVal aktONLV4Liste As ONLV4Liste)
        Dim drAktLG As DataRow
        Dim drLG() As DataRow = dsONLV4.Tables("staProjekteLG").Select("IDProjekteOG = '" & aktONLV4Liste.strIDProjekteOG & "'",
                                                                               "LGNr")
        If drLG.Length > 0 Then
            For Each drAktLG In drLG
                aktONLV4Liste.strIDProjekteLG = drAktLG.Item("IDProjekteLG").ToString
                aktONLV4Liste.strLGNr = drAktLG.Item("LGNr").ToString
                aktONLV4Liste.strLGUeberschrift = drAktLG.Item("LGUeberschrift").ToString

                Dim drULG() As DataRow = dsONLV4.Tables("staProjekteULG").Select("IDProjekteLG = '" & aktONLV4Liste.strIDProjekteLG & "'",
                                                                               "ULGNr")
                ' Both branches write the LG row itself, so each LG appears once as a heading row;
                ' when ULG rows exist, that row is added before them, so the heading precedes its
                ' subgroups in the table.
                If drULG.Length > 0 Then

                    MakeONLV4ListeSchreiben(dtONLV4Liste, aktONLV4Liste)

                    MakeULGDaten(dsONLV4, dtONLV4Liste, aktONLV4Liste)
                Else
                    MakeONLV4ListeSchreiben(dtONLV4Liste, aktONLV4Liste)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Works like MakeLGDaten one level down: each ULG overwrites the ULG fields on this copy and
    ''' inherits empty position fields.
    ''' </summary>
    Private Sub MakeULGDaten(ByRef dsONLV4 As DataSet, ByRef dtONLV4Liste As DataTable, ByVal aktONLV4Liste As ONLV4Liste)
        Dim drAktULG As DataRow
        Dim drULG() As DataRow = dsONLV4.Tables("staProjekteULG").Select("IDProjekteLG = '" & aktONLV4Liste.strIDProjekteLG & "'",
                                                                               "ULGNr")
        If drULG.Length > 0 Then
            For Each drAktULG In drULG
                aktONLV4Liste.strIDProjekteULG = drAktULG.Item("IDProjekteULG").ToString
                aktONLV4Liste.strULGNr = drAktULG.Item("ULGNr").ToString
                aktONLV4Liste.strULGUeberschrift = drAktULG.Item("ULGUeberschrift").ToString

                Dim drULGPos() As DataRow = dsONLV4.Tables("staProjekteULGPos").Select("IDProjekteULG = '" & aktONLV4Liste.strIDProjekteULG & "'",
                                                                               "GrundtextNr")

                ' As with LG, the ULG heading row is always written, and it comes before the
                ' position rows when there are any.
                If drULGPos.Length > 0 Then
                    MakeONLV4ListeSchreiben(dtONLV4Liste, aktONLV4Liste)

                    MakeULGPosDaten(dsONLV4, dtONLV4Liste, aktONLV4Liste)
                Else
                    MakeONLV4ListeSchreiben(dtONLV4Liste, aktONLV4Liste)
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Positions are taken in GrundtextNr order; each pass also fills Einheit, Leistungsteil and
    ''' LVMenge from the position row, and these values reach the writer unless follow-ups replace
    ''' them.
    ''' </summary>
    Private Sub MakeULGPosDaten(ByRef dsONLV4 As DataSet, ByRef dtONLV4Liste As DataTable, ByVal aktONLV4Liste As ONLV4Liste)
        Dim drAktULGPos As DataRow
        Dim drULGPos() As DataRow = dsONLV4.Tables("staProjekteULGPos").Select("IDProjekteULG = '" & aktONLV4Liste.strIDProjekteULG & "'",
                                                                               "GrundtextNr")
        If drULGPos.Length > 0 Then
            For Each drAktULGPos In drULGPos
                aktONLV4Liste.strIDProjekteULGPos = drAktULGPos.Item("IDProjekteULGPos").ToString
                aktONLV4Liste.strGrundtextNr = drAktULGPos.Item("GrundtextNr").ToString
                aktONLV4Liste.strPosStichwort = drAktULGPos.Item("Stichwort").ToString
                aktONLV4Liste.strEinheit = drAktULGPos.Item("Einheit").ToString
                aktONLV4Liste.strLeistungsteil = drAktULGPos.Item("Leistungsteil").ToString
                aktONLV4Liste.strLVMenge = drAktULGPos.Item("LVMenge").ToString

                Dim drULGPosFolgePos() As DataRow = dsONLV4.Tables("staProjekteULGPosFolgePos").Select("IDProjekteULGPos = '" & aktONLV4Liste.strIDProjekteULGPos & "'",
                                                                               "FolgepositionNr")

                ' A position with follow-up positions gets no row of its own; only its follow-ups
                ' are written, each still carrying the position's GrundtextNr and Stichwort.
                If drULGPosFolgePos.Length > 0 Then
                    MakeULGPosFolPosDaten(dsONLV4, dtONLV4Liste, aktONLV4Liste)
                Else
                    MakeONLV4ListeSchreiben(dtONLV4Liste, aktONLV4Liste)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Every follow-up of the position is written as a row, in FolgepositionNr order; if the Select
    ''' finds none, nothing is written here.
    ''' </summary>
    Private Sub MakeULGPosFolPosDaten(ByRef dsONLV4 As DataSet, ByRef dtONLV4Liste As DataTable, ByVal aktONLV4Liste As ONLV4Liste)
        Dim drAktULGPosFolPos As DataRow
        Dim drULGPosFolPos() As DataRow = dsONLV4.Tables("staProjekteULGPosFolgePos").Select("IDProjekteULGPos = '" & aktONLV4Liste.strIDProjekteULGPos & "'",
                                                                       "FolgepositionNr")

        If drULGPosFolPos.Length > 0 Then
            For Each drAktULGPosFolPos In drULGPosFolPos
                aktONLV4Liste.strIDProjekteULGPosFolgePos = drAktULGPosFolPos.Item("IDProjekteULGPosFolgePos").ToString
                aktONLV4Liste.strFolgepositionNr = drAktULGPosFolPos.Item("FolgepositionNr").ToString
                aktONLV4Liste.strFPosStichwort = drAktULGPosFolPos.Item("Stichwort").ToString
                ' The follow-up's unit, Leistungsteil and quantity replace the position's values
                ' on this copy, so each follow-up row shows its own figures.
                aktONLV4Liste.strEinheit = drAktULGPosFolPos.Item("Einheit").ToString
                aktONLV4Liste.strLeistungsteil = drAktULGPosFolPos.Item("Leistungsteil").ToString
                aktONLV4Liste.strLVMenge = drAktULGPosFolPos.Item("LVMenge").ToString

                MakeONLV4ListeSchreiben(dtONLV4Liste, aktONLV4Liste)
            Next
        End If

    End Sub
    ''' <summary>
    ''' Builds one list row from the values collected so far; levels that were never reached are ""
    ''' and so contribute nothing to the combined keys or to Bezeichnung.
    ''' </summary>
    Private Sub MakeONLV4ListeSchreiben(ByRef dtONLV4Liste As DataTable, ByVal aktONLV4Liste As ONLV4Liste)
        Dim drLVPos As DataRow = dtONLV4Liste.NewRow
        ' The GUID is assigned on this method's copy, so every written row gets a distinct
        ' IDProjekteDaten and the caller's value is not changed.
        aktONLV4Liste.strIDProjekteDaten = Guid.NewGuid.ToString

        drLVPos.Item("IDProjekteDaten") = aktONLV4Liste.strIDProjekteDaten
        drLVPos.Item("IDProjekte") = aktONLV4Liste.strIDProjekte
        drLVPos.Item("IDProjekteHG") = aktONLV4Liste.strIDProjekteHG
        drLVPos.Item("IDProjekteOG") = aktONLV4Liste.strIDProjekteOG
        drLVPos.Item("IDProjekteLG") = aktONLV4Liste.strIDProjekteLG
        drLVPos.Item("IDProjekteULG") = aktONLV4Liste.strIDProjekteULG
        drLVPos.Item("IDProjekteULGPos") = aktONLV4Liste.strIDProjekteULGPos
        drLVPos.Item("IDProjekteULGPosFolgePos") = aktONLV4Liste.strIDProjekteULGPosFolgePos

        ' HGOG joins the HG and OG numbers with no separator and skips either one when it is "" or
        ' "nv"; for example, HG "01" with OG "nv" gives "01".
        Dim strLG As String = ""

        If aktONLV4Liste.strHGNr <> "" Then
            If aktONLV4Liste.strHGNr <> "nv" Then
                strLG = strLG & aktONLV4Liste.strHGNr
            End If
        End If

        If aktONLV4Liste.strOGNr <> "" Then
            If aktONLV4Liste.strOGNr <> "nv" Then
                strLG = strLG & aktONLV4Liste.strOGNr
            End If
        End If

        drLVPos.Item("HGOG") = strLG


        ' LGULFPos joins the LG, ULG and position numbers with no separator; for example, "12",
        ' "03" and "0101" give "12030101", while an LG heading row gives just "12".
        strLG = ""
        If aktONLV4Liste.strLGNr <> "" Then
            strLG = strLG & aktONLV4Liste.strLGNr
        End If

        If aktONLV4Liste.strULGNr <> "" Then
            strLG = strLG & aktONLV4Liste.strULGNr
        End If

        If aktONLV4Liste.strGrundtextNr <> "" Then
            strLG = strLG & aktONLV4Liste.strGrundtextNr
        End If

        drLVPos.Item("LGULFPos") = strLG

        ' LGULGPosFPos extends that key with the follow-up number only when both a position number
        ' and a follow-up number exist; "12030101" plus "A" gives "12030101A", and every other row
        ' gets "".
        If aktONLV4Liste.strGrundtextNr <> "" Then
            If aktONLV4Liste.strFolgepositionNr <> "" Then
                strLG = strLG & aktONLV4Liste.strFolgepositionNr
            Else
                strLG = ""
            End If
        Else
            strLG = ""
        End If

        drLVPos.Item("LGULGPosFPos") = strLG

        ' HG and OG numbers and headings are blanked when they are "nv", whereas the LG level and
        ' the levels below it are copied unchanged.
        drLVPos.Item("HG") = ""
        If aktONLV4Liste.strHGNr <> "" Then
            If aktONLV4Liste.strHGNr <> "nv" Then
                drLVPos.Item("HG") = aktONLV4Liste.strHGNr
            End If
        End If
        drLVPos.Item("HGUeberschrift") = ""
        If aktONLV4Liste.strHGUeberschrift <> "" Then
            If aktONLV4Liste.strHGUeberschrift <> "nv" Then
                drLVPos.Item("HGUeberschrift") = aktONLV4Liste.strHGUeberschrift
            End If
        End If
        drLVPos.Item("OG") = ""
        If aktONLV4Liste.strOGNr <> "" Then
            If aktONLV4Liste.strOGNr <> "nv" Then
                drLVPos.Item("OG") = aktONLV4Liste.strOGNr
            End If
        End If
        drLVPos.Item("OGUeberschrift") = ""
        If aktONLV4Liste.strOGUeberschrift <> "" Then
            If aktONLV4Liste.strOGUeberschrift <> "nv" Then
                drLVPos.Item("OGUeberschrift") = aktONLV4Liste.strOGUeberschrift
            End If
        End If

        ' Each later check overwrites the earlier one, so intBenenner ends up as the deepest
        ' filled level among LG, ULG, position and follow-up. A position row has LG, ULG and
        ' GrundtextNr set, which gives 3, so its Stichwort becomes Bezeichnung.
        Dim intBenenner As Int16 = 0

        If aktONLV4Liste.strLGNr <> "" Then
            intBenenner = 1
        End If
        drLVPos.Item("LG") = aktONLV4Liste.strLGNr
        drLVPos.Item("LGUeberschrift") = aktONLV4Liste.strLGUeberschrift

        If aktONLV4Liste.strULGNr <> "" Then
            intBenenner = 2
        End If
        drLVPos.Item("ULG") = aktONLV4Liste.strULGNr
        drLVPos.Item("ULGUeberschrift") = aktONLV4Liste.strULGUeberschrift

        If aktONLV4Liste.strGrundtextNr <> "" Then
            intBenenner = 3
        End If
        drLVPos.Item("Pos") = aktONLV4Liste.strGrundtextNr
        drLVPos.Item("PosStichwort") = aktONLV4Liste.strPosStichwort

        If aktONLV4Liste.strFolgepositionNr <> "" Then
            intBenenner = 4
        End If
        drLVPos.Item("FPos") = aktONLV4Liste.strFolgepositionNr
        drLVPos.Item("FPosStichwort") = aktONLV4Liste.strFPosStichwort

        Select Case intBenenner
            Case 1
                drLVPos.Item("Bezeichnung") = aktONLV4Liste.strLGUeberschrift
            Case 2
                drLVPos.Item("Bezeichnung") = aktONLV4Liste.strULGUeberschrift
            Case 3
                drLVPos.Item("Bezeichnung") = aktONLV4Liste.strPosStichwort
            Case 4
                drLVPos.Item("Bezeichnung") = aktONLV4Liste.strFPosStichwort
            ' Rows that end at HG or OG level have no LG number, so intBenenner stays 0 and
            ' Bezeichnung is empty.
            Case Else
                drLVPos.Item("Bezeichnung") = ""
        End Select
        drLVPos.Item("Einheit") = aktONLV4Liste.strEinheit
        drLVPos.Item("Leistungsteil") = aktONLV4Liste.strLeistungsteil
        drLVPos.Item("LVMenge") = aktONLV4Liste.strLVMenge

        dtONLV4Liste.Rows.Add(drLVPos)
        ' AcceptChanges runs after every Add and marks every row of the table Unchanged, so none
        ' of the generated rows is left in the Added state.
        dtONLV4Liste.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Carries the values of the current branch down the hierarchy. As a structure it is copied on
    ''' every ByVal call, which keeps a sibling branch from seeing fields filled by another branch
    ''' deeper down.
    ''' </summary>
    Structure ONLV4Liste
        Dim strIDProjekteDaten As String
        Dim strIDProjekte As String
        Dim strIDProjekteHG As String
        Dim strIDProjekteOG As String
        Dim strIDProjekteLG As String
        Dim strIDProjekteULG As String
        Dim strIDProjekteULGPos As String
        Dim strIDProjekteULGPosFolgePos As String
        ''' <summary>
        ''' Number and heading fields may hold "nv"; the writer filters that value only for the HG
        ''' and OG fields.
        ''' </summary>
        Dim strHGNr As String
        Dim strHGUeberschrift As String
        Dim strOGNr As String
        Dim strOGUeberschrift As String
        Dim strLGNr As String
        Dim strLGUeberschrift As String
        Dim strULGNr As String
        Dim strULGUeberschrift As String
        Dim strGrundtextNr As String
        Dim strPosStichwort As String
        Dim strFolgepositionNr As String
        Dim strFPosStichwort As String
        ''' <summary>
        ''' The unit, Leistungsteil and quantity come from the position, or from the follow-up when
        ''' one exists; group rows carry "" here.
        ''' </summary>
        Dim strEinheit As String
        Dim strLeistungsteil As String
        Dim strLVMenge As String
    End Structure
End Module
