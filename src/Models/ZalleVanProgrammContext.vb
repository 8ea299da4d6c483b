' Sets up the Entity Framework Core context for the program's local SQLite database and maps every
' entity class to its lowercase table and column names. The database path is read from
' cProgrammParameter each time a context instance is configured, while the model built in
' OnModelCreating is by default cached per context type, so the mapping is built once and shared
' by all instances. Relationships link form fields, their values, text marks and the current
' dialog contents. Most keys follow the EF naming convention, and only the two entities whose key
' names break it declare one explicitly.
Imports System.Data.SQLite
Imports Microsoft.EntityFrameworkCore
Imports Microsoft.EntityFrameworkCore.Metadata
Imports ValdaRex_statisch.Controllers


Namespace Models

    ''' <summary>
    ''' Maps the program's entities to the tables of the local SQLite file. Related records are
    ''' loaded only where a query asks for them with Include.
    ''' </summary>
    Public Class ZalleVanProgrammContext
        Inherits DbContext

        ''' <summary>
        ''' The constructor passes no DbContextOptions, so all configuration must come from
        ''' OnConfiguring; a new ZalleVanProgrammContext() is therefore enough to reach the
        ''' database.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Each DbSet exposes one mapped table to LINQ queries; table and column names come from
        ''' OnModelCreating, not from these property names.
        ''' </summary>
        Public Overridable Property Aktuellerdialoginhalts As DbSet(Of Aktuellerdialoginhalt)

        Public Overridable Property Aktuelletextmarkes As DbSet(Of Aktuelletextmarke)

        Public Overridable Property Fahrerlaubnisklasses As DbSet(Of Fahrerlaubnisklasse)

        Public Overridable Property Formularfelds As DbSet(Of Formularfeld)

        Public Overridable Property Formularfeldwerts As DbSet(Of Formularfeldwert)

        Public Overridable Property Formularfeldzugutachtearts As DbSet(Of Formularfeldzugutachtenart)

        Public Overridable Property Gutachtenenarts As DbSet(Of Gutachtenart)

        Public Overridable Property Logtabelles As DbSet(Of Logtabelle)

        Public Overridable Property Programmparameters As DbSet(Of Programmparameter)

        ''' <summary>
        ''' The entity type is Pruefungsergebni while the set and table use the plural form, which
        ''' is why OnModelCreating names its key explicitly.
        ''' </summary>
        Public Overridable Property Pruefungsergebnis As DbSet(Of Pruefungsergebni)

        Public Overridable Property Textmarkes As DbSet(Of Textmarke)

        Public Overridable Property Textmarkeinhalts As DbSet(Of Textmarkeinhalt)

        Public Overridable Property Versionens As DbSet(Of Versionen)


        ''' <summary>
        ''' EF Core calls this while initializing each context instance, before its first query or
        ''' save, so a changed database path parameter takes effect for contexts created afterwards.
        ''' </summary>
        Protected Overrides Sub OnConfiguring(ByVal optionsBuilder As DbContextOptionsBuilder)
            ' A fresh cProgrammParameter is created on every configuration, so the path is
            ' whatever that class reports at that moment rather than a value held by this context.
            Dim GP As New cProgrammParameter()
            ' Backslashes in the stored path are turned into the platform's directory separator.
            ' On Windows nothing changes; elsewhere, a stored Daten\programm.db becomes
            ' Daten/programm.db, so one stored value works on both.
            Dim strSql = New SQLiteConnectionStringBuilder With {
                .DataSource = GP.PfadProgrammDatenbank.Replace("\", IO.Path.DirectorySeparatorChar)
            }
            ' Only the ConnectionString text of the System.Data.SQLite builder is used, with the
            ' path under its Data Source key; the connection itself is opened by EF Core's SQLite
            ' provider.
            optionsBuilder.UseSqlite(strSql.ConnectionString)
            ' Replacing the query translation preprocessor factory makes every LINQ query run
            ' through by this context pass through the preprocessor that
            ' VbStringVergleichPreprocessorFactory creates, before EF translates it to SQL.
            optionsBuilder.ReplaceService(Of Query.IQueryTranslationPreprocessorFactory, VbStringVergleichPreprocessorFactory)()

        End Sub

        ''' <summary>
        ''' Entities without HasKey get their key by EF convention from a property named after the
        ''' type plus Id, such as AktuelletextmarkeId for Aktuelletextmarke; renaming such a
        ''' property without adding HasKey would leave the entity keyless.
        ''' </summary>
        Protected Overrides Sub OnModelCreating(ByVal modelBuilder As ModelBuilder)

            modelBuilder.Entity(Of Aktuellerdialoginhalt)(
            Sub(entity)
                ' FormularfeldId does not match the convention name AktuellerdialoginhaltId, so
                ' the key must be declared. Because the key is also the foreign key to
                ' Formularfeld, each form field can have at most one current dialog row.
                entity.HasKey(Function(e) e.FormularfeldId)

                entity.ToTable("aktuellerdialoginhalt")

                ' ValueGeneratedNever means inserts must set FormularfeldId themselves, as it is
                ' taken from the related form field rather than produced by the database.
                entity.Property(Function(e) e.FormularfeldId).
                ValueGeneratedNever().
                HasColumnName("formularfeld_id")

                entity.Property(Function(e) e.FormularfeldName).
                IsRequired().
                HasColumnName("formularfeld_name")

                entity.Property(Function(e) e.FormularfeldwertId).
                HasColumnName("formularfeldwert_id")

                entity.Property(Function(e) e.FormularfeldwertWert).
                HasColumnName("formularfeldwert_wert")

                ' ClientSetNull here and in the later relationships means that deleting a
                ' principal makes EF clear the foreign key only on dependents it is tracking; rows
                ' it has not loaded are left for the database schema to handle.
                entity.HasOne(Function(d) d.Formularfeld).
                WithOne(Function(p) p.Aktuellerdialoginhalt).
                HasForeignKey(Of Aktuellerdialoginhalt)(Function(d) d.FormularfeldId).
                OnDelete(DeleteBehavior.ClientSetNull)

            End Sub)

            modelBuilder.Entity(Of Aktuelletextmarke)(
            Sub(entity)

                entity.ToTable("aktuelletextmarke")

                entity.Property(Function(e) e.AktuelletextmarkeId).
                HasColumnName("aktuelletextmarke_id")

                ' SQLite does not enforce the lengths in these nvarchar column types; they only
                ' affect the declared type when EF creates the schema, so longer text is stored
                ' without error.
                entity.Property(Function(e) e.AktuelletextmarkeDateipfad).
                HasColumnType("nvarchar(500)").
                HasColumnName("aktuelletextmarke_dateipfad")

                entity.Property(Function(e) e.AktuelletextmarkeEinfuegetext).
                HasColumnType("nvarchar(4000)").
                HasColumnName("aktuelletextmarke_einfuegetext")

                entity.Property(Function(e) e.AktuelletextmarkeName).
                IsRequired().
                HasColumnType("nvarchar(100)").
                HasColumnName("aktuelletextmarke_name")

                entity.Property(Function(e) e.TextmarkeId).
                HasColumnName("textmarke_id")

                entity.Property(Function(e) e.TextmarkePrio).
                HasColumnName("textmarke_prio")

                ' Many current text marks can point to one Textmarke, and the Aktuelletextmarkes
                ' collection on Textmarke is the inverse navigation filled when it is included.
                entity.HasOne(Function(d) d.Textmarke).
                WithMany(Function(p) p.Aktuelletextmarkes).
                HasForeignKey(Function(d) d.TextmarkeId).
                OnDelete(DeleteBehavior.ClientSetNull)

            End Sub)

            modelBuilder.Entity(Of Fahrerlaubnisklasse)(
            Sub(entity)
                entity.ToTable("fahrerlaubnisklasse")

                entity.Property(Function(e) e.FahrerlaubnisklasseId).
                HasColumnName("fahrerlaubnisklasse_Id")

                entity.Property(Function(e) e.FahrerlaubnisklasseBezeichnung).
                IsRequired().
                HasColumnName("fahrerlaubnisklasse_bezeichnung")
            End Sub)

            ' Formularfeld configures no relationships itself; its collections Formularfeldwerts,
            ' Textmarkes and Textmarkeinhalts and its single Aktuellerdialoginhalt are all wired
            ' from the dependent side in the other entity blocks.
            modelBuilder.Entity(Of Formularfeld)(
            Sub(entity)
                entity.ToTable("formularfeld")

                entity.Property(Function(e) e.FormularfeldId).
                HasColumnName("formularfeld_id")

                entity.Property(Function(e) e.FormularfeldArt).
                HasColumnName("formularfeld_art")

                entity.Property(Function(e) e.FormularfeldBreite).
                HasColumnName("formularfeld_breite")

                entity.Property(Function(e) e.FormularfeldHilfetext).
                HasColumnName("formularfeld_hilfetext")

                entity.Property(Function(e) e.FormularfeldHoehe).
                HasColumnName("formularfeld_hoehe")

                entity.Property(Function(e) e.FormularfeldLinks).
                HasColumnName("formularfeld_links")

                entity.Property(Function(e) e.FormularfeldName).
                IsRequired().
                HasColumnName("formularfeld_name")

                entity.Property(Function(e) e.FormularfeldOben).
                HasColumnName("formularfeld_oben")

                entity.Property(Function(e) e.FormularfeldPlatzhaltertext).
                HasColumnName("formularfeld_platzhaltertext")

                entity.Property(Function(e) e.FormularfeldSchriftgroesse).
                HasColumnName("formularfeld_schriftgroesse")

                entity.Property(Function(e) e.FormularfeldStandardtext).
                HasColumnName("formularfeld_standardtext")

                entity.Property(Function(e) e.FormularfeldTab).
                HasColumnName("formularfeld_tab")

                entity.Property(Function(e) e.FormularfeldTabstop).
                HasColumnName("formularfeld_tabstop")

                entity.Property(Function(e) e.FormularfeldText).
                HasColumnName("formularfeld_text")

            End Sub)

            modelBuilder.Entity(Of Formularfeldwert)(
            Sub(entity)

                entity.ToTable("formularfeldwert")

                entity.Property(Function(e) e.FormularfeldwertId).
                HasColumnName("formularfeldwert_id")

                entity.Property(Function(e) e.FormularfeldId).
                HasColumnName("formularfeld_id")

                entity.Property(Function(e) e.FormularfeldwertIststandardwert).
                HasColumnName("formularfeldwert_iststandardwert")

                entity.Property(Function(e) e.FormularfeldwertWert).
                HasColumnName("formularfeldwert_wert")

                ' Each value row belongs to one form field through FormularfeldId, giving the
                ' selectable values of a field.
                entity.HasOne(Function(d) d.Formularfeld).
                WithMany(Function(p) p.Formularfeldwerts).
                HasForeignKey(Function(d) d.FormularfeldId).
                OnDelete(DeleteBehavior.ClientSetNull)

            End Sub)

            modelBuilder.Entity(Of Formularfeldzugutachtenart)(
            Sub(entity)

                ' The two ids below are mapped as plain required columns; no navigation or foreign
                ' key to Formularfeld or Gutachtenart is configured in this block.
                entity.ToTable("formularfeldzugutachtenart")

                entity.Property(Function(e) e.FormularfeldzugutachtenartId).
                HasColumnName("formularfeldzugutachtenart_id")

                entity.Property(Function(e) e.FormularfeldId).
                IsRequired().
                HasColumnName("formularfeld_id")

                entity.Property(Function(e) e.GutachtenartId).
                IsRequired().
                HasColumnName("gutachtenart_id")

            End Sub)

            modelBuilder.Entity(Of Gutachtenart)(
            Sub(entity)

                entity.ToTable("gutachtenart")

                entity.Property(Function(e) e.GutachtenartId).
                HasColumnName("gutachtenart_id")

                entity.Property(Function(e) e.GutachtenartBezeichnung).
                IsRequired().
                HasColumnName("gutachtenart_bezeichnung")

                entity.Property(Function(e) e.GutachtenartFormname).
                IsRequired().
                HasColumnName("gutachtenart_formname")

                entity.Property(Function(e) e.GutachtenartParagraph).
                IsRequired().
                HasColumnName("gutachtenart_paragraph")

                entity.Property(Function(e) e.GutachtenartSortierung).
                IsRequired().
                HasColumnName("gutachtenart_sortierung")

            End Sub)

            ' IsRequired on the columns below marks them non-nullable in the model, so a log entry
            ' needs time, kind, text and procedure, while the session id may be left empty.
            modelBuilder.Entity(Of Logtabelle)(
            Sub(entity)

                entity.ToTable("logtabelle")

                entity.Property(Function(e) e.LogtabelleId).
                HasColumnName("logtabelle_id")

                entity.Property(Function(e) e.LogtabelleDatumuhrzeit).
                IsRequired().
                HasColumnName("logtabelle_datumuhrzeit")

                entity.Property(Function(e) e.LogtabelleMeldungsart).
                IsRequired().
                HasColumnName("logtabelle_meldungsart")

                entity.Property(Function(e) e.LogtabelleMeldungstext).
                IsRequired().
                HasColumnName("logtabelle_meldungstext")

                entity.Property(Function(e) e.LogtabelleProzedur).
                IsRequired().
                HasColumnName("logtabelle_prozedur")

                entity.Property(Function(e) e.LogtabelleSessionid).
                HasColumnName("logtabelle_sessionid")

            End Sub)

            modelBuilder.Entity(Of Programmparameter)(
            Sub(entity)

                entity.ToTable("programmparameter")

                entity.Property(Function(e) e.ProgrammparameterId).
                HasColumnName("programmparameter_id")

                entity.Property(Function(e) e.ProgrammparameterAenderbar).
                HasColumnName("programmparameter_aenderbar")

                entity.Property(Function(e) e.ProgrammparameterAnzeigen).
                HasColumnName("programmparameter_anzeigen")

                entity.Property(Function(e) e.ProgrammparameterDialogbezeichnung).
                HasColumnName("programmparameter_dialogbezeichnung")

                entity.Property(Function(e) e.ProgrammparameterKategorie).
                HasColumnName("programmparameter_kategorie")

                entity.Property(Function(e) e.ProgrammparameterName).
                IsRequired().
                HasColumnName("programmparameter_name")

                entity.Property(Function(e) e.ProgrammparameterWert).
                IsRequired().
                HasColumnName("programmparameter_wert")

            End Sub)

            modelBuilder.Entity(Of Pruefungsergebni)(
            Sub(entity)
                ' The convention would look for PruefungsergebniId after the singular type name,
                ' which does not exist, so the key is named here.
                entity.HasKey(Function(e) e.PruefungsergebnisId)

                entity.ToTable("pruefungsergebnis")

                entity.Property(Function(e) e.PruefungsergebnisId).
                HasColumnName("pruefungsergebnis_id")

                entity.Property(Function(e) e.PruefungsergebnisIstauffaellig).
                HasColumnName("pruefungsergebnis_istauffaellig")

                entity.Property(Function(e) e.PruefungsergebnisMeldungstext).
                IsRequired().
                HasColumnName("pruefungsergebnis_meldungstext")

                entity.Property(Function(e) e.PruefungsergebnisPruefungsname).
                IsRequired().
                HasColumnName("pruefungsergebnis_pruefungsname")

            End Sub)

            modelBuilder.Entity(Of Textmarke)(
            Sub(entity)

                entity.ToTable("textmarke")

                entity.Property(Function(e) e.TextmarkeId).
                HasColumnName("textmarke_id")

                entity.Property(Function(e) e.FormularfeldId).
                HasColumnName("formularfeld_id")

                entity.Property(Function(e) e.TextmarkeHandler).
                HasColumnName("textmarke_handler")

                entity.Property(Function(e) e.TextmarkeName).
                IsRequired().
                HasColumnName("textmarke_name")

                entity.Property(Function(e) e.TextmarkePrio).
                HasColumnName("textmarke_prio")

                ' A text mark may point to the form field it belongs to through FormularfeldId,
                ' and the field lists its marks in Textmarkes.
                entity.HasOne(Function(d) d.Formularfeld).
                WithMany(Function(p) p.Textmarkes).
                HasForeignKey(Function(d) d.FormularfeldId).
                OnDelete(DeleteBehavior.ClientSetNull)

            End Sub)

            modelBuilder.Entity(Of Textmarkeinhalt)(
            Sub(entity)

                entity.ToTable("textmarkeinhalt")

                entity.Property(Function(e) e.TextmarkeinhaltId).
                HasColumnName("textmarkeinhalt_id")

                entity.Property(Function(e) e.Formularfeld2Id).
                HasColumnName("formularfeld2_id")

                entity.Property(Function(e) e.Formularfeldwert2Id).
                HasColumnName("formularfeldwert2_id")

                entity.Property(Function(e) e.FormularfeldwertId).
                HasColumnName("formularfeldwert_id")

                entity.Property(Function(e) e.TextmarkeId).
                HasColumnName("textmarke_id")

                entity.Property(Function(e) e.TextmarkeinhaltDateipfad).
                HasColumnName("textmarkeinhalt_dateipfad")

                entity.Property(Function(e) e.TextmarkeinhaltText).
                HasColumnName("textmarkeinhalt_text")

                ' The relationships to Formularfeld2 and Formularfeldwert2 set no OnDelete, so
                ' EF's default applies, which depends on whether the foreign key property is
                ' nullable.
                entity.HasOne(Function(d) d.Formularfeld2).
                WithMany(Function(p) p.Textmarkeinhalts).
                HasForeignKey(Function(d) d.Formularfeld2Id)

                ' Textmarkeinhalt refers to Formularfeldwert twice. Pairing each navigation with
                ' its own inverse collection, TextmarkeinhaltFormularfeldwert2s here and
                ' TextmarkeinhaltFormularfeldwerts below, tells EF which foreign key belongs to
                ' which, which it could not infer for two links to the same type.
                entity.HasOne(Function(d) d.Formularfeldwert2).
                WithMany(Function(p) p.TextmarkeinhaltFormularfeldwert2s).
                HasForeignKey(Function(d) d.Formularfeldwert2Id)

                entity.HasOne(Function(d) d.Formularfeldwert).
                WithMany(Function(p) p.TextmarkeinhaltFormularfeldwerts).
                HasForeignKey(Function(d) d.FormularfeldwertId).
                OnDelete(DeleteBehavior.ClientSetNull)

                ' Every content row hangs off one Textmarke, which lists them in its
                ' Textmarkeinhalts collection.
                entity.HasOne(Function(d) d.Textmarke).
                WithMany(Function(p) p.Textmarkeinhalts).
                HasForeignKey(Function(d) d.TextmarkeId).
                OnDelete(DeleteBehavior.ClientSetNull)

            End Sub)

            modelBuilder.Entity(Of Versionen)(
            Sub(entity)
                entity.ToTable("versionen")

                ' IsRequired on the key adds nothing new, since EF already treats key properties
                ' as required; the other three columns describe one version step and must all be
                ' filled.
                entity.Property(Function(e) e.VersionenId).
                IsRequired().
                HasColumnName("versionen_id")

                entity.Property(Function(e) e.VersionenAlt).
                IsRequired().
                HasColumnName("versionen_alt")

                entity.Property(Function(e) e.VersionenNeu).
                IsRequired().
                HasColumnName("versionen_neu")

                entity.Property(Function(e) e.VersionenUpdatehandler).
                IsRequired().
                HasColumnName("versionen_updatehandler")

            End Sub)

        End Sub

    End Class

End Namespace
