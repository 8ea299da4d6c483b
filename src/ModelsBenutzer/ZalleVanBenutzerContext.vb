' Maps the user database, a SQLite file, onto Entity Framework Core entity sets and configures how
' queries against it are translated. OnConfiguring runs when a context instance is first used: it
' takes the file path from cProgrammParameter, builds a connection string and swaps one
' query-translation service. OnModelCreating gives each entity a lowercase table name, snake_case
' column names, column types and required flags. Only the diagnosis-to-group link table gets
' explicit relationships here. EF Core builds this model once per context type and reuses it.
Imports Microsoft.EntityFrameworkCore
Imports System.Data.SQLite

Namespace ModelsBenutzer
Public Class ZalleVanBenutzerContext
    Inherits DbContext

    ''' <summary>
    ''' No options are passed in, so every instance gets its provider and connection only from
    ''' OnConfiguring.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' EF Core assigns these DbSet properties when the context is constructed, so callers query
    ''' through them without initialising them.
    ''' </summary>
    Public Overridable Property Begutachtendestelles As DbSet(Of Begutachtendestelle)

    Public Overridable Property Diagnoses As DbSet(Of Diagnose)

    Public Overridable Property Diagnosegruppes As DbSet(Of Diagnosegruppe)

    Public Overridable Property Diagnosezudiagnosegruppes As DbSet(Of Diagnosezudiagnosegruppe)

    Public Overridable Property Gutachtenveranlassers As DbSet(Of Gutachtenveranlasser)

    Public Overridable Property Gutachtenveranlasserfragestellungs As DbSet(Of Gutachtenveranlasserfragestellung)

    Public Overridable Property Parameters As DbSet(Of Parameter)

    Public Overridable Property Updatelogs As DbSet(Of Updatelog)

    Public Overridable Property Vorlages As DbSet(Of Vorlage)
    Protected Overrides Sub OnConfiguring(optionsBuilder As DbContextOptionsBuilder)
        ' A new cProgrammParameter is created on every configuration, so the path is read for each
        ' context instance rather than kept here.
        Dim ProgrammParameter = New cProgrammParameter
        Dim sqc = New SQLiteConnectionStringBuilder
        With sqc
            ' Backslashes become the platform separator. On Windows "daten\benutzer.db" stays as
            ' it is; on Linux it becomes "daten/benutzer.db", so paths written with backslashes
            ' still resolve.
            .DataSource = ProgrammParameter.PfadBenutzerDatenbank.Replace("\", IO.Path.DirectorySeparatorChar)
        End With
        ' Only DataSource is set on the builder, so the connection string carries just the file
        ' path to the SQLite provider.
        optionsBuilder.UseSqlite(sqc.ConnectionString)
        ' Swapping this factory routes every query this context translates through the
        ' preprocessor that VbStringVergleichPreprocessorFactory creates. EF Core builds and
        ' caches a separate internal service provider for each distinct set of replaced services.
        optionsBuilder.ReplaceService(Of Query.IQueryTranslationPreprocessorFactory, Models.VbStringVergleichPreprocessorFactory)()
    End Sub

    Protected Overrides Sub OnModelCreating(modelBuilder As ModelBuilder)
        modelBuilder.Entity(Of Begutachtendestelle)(
        Sub(entity)
            entity.ToTable("begutachtendestelle")

            ' No HasKey call is made; the key comes from EF Core's convention for a property named
            ' after the type plus "Id".
            entity.Property(Function(e) e.BegutachtendestelleId).HasColumnName("begutachtendestelle_id")

            ' IsRequired produces a NOT NULL column. SQLite treats nvarchar(50) as text affinity
            ' and does not enforce the length.
            entity.Property(Function(e) e.BegutachtendestelleBezeichnung).IsRequired().HasColumnType("nvarchar(50)").HasColumnName("begutachtendestelle_bezeichnung")

            entity.Property(Function(e) e.BegutachtendestelleDateiname).IsRequired().HasColumnType("nvarchar(50)").HasColumnName("begutachtendestelle_dateiname")
        End Sub)

        modelBuilder.Entity(Of Diagnose)(
        Sub(entity)
            entity.ToTable("diagnose")

            entity.Property(Function(e) e.DiagnoseId).HasColumnName("diagnose_id")

            entity.Property(Function(e) e.DiagnoseBezeichnung).IsRequired().HasColumnType("nvarchar(200)").HasColumnName("diagnose_bezeichnung")

            ' Without IsRequired this column is nullable, unlike the other two file-name columns
            ' of this table.
            entity.Property(Function(e) e.DiagnoseChecklistedateiname).HasColumnType("nvarchar(200)").HasColumnName("diagnose_checklistedateiname")

            entity.Property(Function(e) e.DiagnoseDiagnosedateiname).IsRequired().HasColumnType("nvarchar(200)").HasColumnName("diagnose_diagnosedateiname")

            entity.Property(Function(e) e.DiagnoseSuchbegriffe).HasColumnType("nvarchar(1000)").HasColumnName("diagnose_suchbegriffe")
        End Sub)

        modelBuilder.Entity(Of Diagnosegruppe)(
        Sub(entity)
            entity.ToTable("diagnosegruppe")

            entity.Property(Function(e) e.DiagnosegruppeId).HasColumnName("diagnosegruppe_id")

            entity.Property(Function(e) e.DiagnosegruppeBemerkung).HasColumnType("nvarchar(1000)").HasColumnName("diagnosegruppe_bemerkung")

            entity.Property(Function(e) e.DiagnosegruppeBezeichnung).IsRequired().HasColumnType("nvarchar(200)").HasColumnName("diagnosegruppe_bezeichnung")

            ' Because of the SQL default, EF Core leaves the column out of an insert when the
            ' value is False, and the database fills in 0. True is sent explicitly as 1, so the
            ' stored result matches the property either way.
            entity.Property(Function(e) e.DiagnosegruppeIststandardwert).IsRequired().HasDefaultValueSql("0").HasColumnType("bit").HasColumnName("diagnosegruppe_iststandardwert")

            entity.Property(Function(e) e.DiagnosegruppeSort).HasColumnName("diagnosegruppe_sort")
        End Sub)

        modelBuilder.Entity(Of Diagnosezudiagnosegruppe)(
        Sub(entity)
            entity.ToTable("diagnosezudiagnosegruppe")

            entity.Property(Function(e) e.DiagnosezudiagnosegruppeId).HasColumnName("diagnosezudiagnosegruppe_id")

            entity.Property(Function(e) e.DiagnoseId).HasColumnName("diagnose_id")

            entity.Property(Function(e) e.DiagnosegruppeId).HasColumnName("diagnosegruppe_id")

            ' With ClientSetNull, deleting a tracked Diagnose sets DiagnoseId to null only on link
            ' rows loaded into the context. No delete cascades, and rows not loaded are left to
            ' the database's own constraints.
            entity.HasOne(Function(d) d.Diagnose).WithMany(Function(p) p.Diagnosezudiagnosegruppes).HasForeignKey(Function(d) d.DiagnoseId).OnDelete(DeleteBehavior.ClientSetNull)

            entity.HasOne(Function(d) d.Diagnosegruppe).WithMany(Function(p) p.Diagnosezudiagnosegruppes).HasForeignKey(Function(d) d.DiagnosegruppeId).OnDelete(DeleteBehavior.ClientSetNull)
        End Sub)

        modelBuilder.Entity(Of Gutachtenveranlasser)(
        Sub(entity)
            entity.ToTable("gutachtenveranlasser")

            entity.Property(Function(e) e.GutachtenveranlasserId).HasColumnName("gutachtenveranlasser_id")

            entity.Property(Function(e) e.GutachtenveranlasserAbteilung).IsRequired().HasColumnType("nvarchar(50)").HasColumnName("gutachtenveranlasser_abteilung")

            entity.Property(Function(e) e.GutachtenveranlasserBezeichnung).IsRequired().HasColumnType("nvarchar(50)").HasColumnName("gutachtenveranlasser_bezeichnung")

            entity.Property(Function(e) e.GutachtenveranlasserLandkreis).IsRequired().HasColumnType("nvarchar(50)").HasColumnName("gutachtenveranlasser_landkreis")
        End Sub)

        modelBuilder.Entity(Of Gutachtenveranlasserfragestellung)(
        Sub(entity)
            ' This table name contains an underscore, unlike the entity name, so the mapping
            ' relies on this explicit ToTable call.
            entity.ToTable("gutachtenveranlasser_fragestellung")

            entity.Property(Function(e) e.GutachtenveranlasserFragestellungId).HasColumnName("gutachtenveranlasser_fragestellung_id")

            entity.Property(Function(e) e.GutachtenveranlasserId).HasColumnName("gutachtenveranlasser_id")

            entity.Property(Function(e) e.GutachtenartId).HasColumnName("gutachtenart_id")

            entity.Property(Function(e) e.GutachtenveranlasserFragestellungFragestellung).HasColumnType("nvarchar(4000)").HasColumnName("gutachtenveranlasser_fragestellung_fragestellung")
        End Sub)

        modelBuilder.Entity(Of Parameter)(
        Sub(entity)
            entity.ToTable("parameter")

            entity.Property(Function(e) e.ParameterId).IsRequired().HasColumnName("parameter_id")

            entity.Property(Function(e) e.ParameterName).IsRequired().HasColumnType("nvarchar(100)").HasColumnName("parameter_name")

            entity.Property(Function(e) e.ParameterWert).IsRequired().HasColumnType("nvarchar(100)").HasColumnName("parameter_wert")
        End Sub)

        modelBuilder.Entity(Of Updatelog)(
        Sub(entity)
            entity.ToTable("updatelog")

            entity.Property(Function(e) e.UpdatelogId).IsRequired().HasColumnName("updatelog_id")

            ' The date and time are stored as text, so comparing and sorting them works on
            ' strings, not on dates.
            entity.Property(Function(e) e.UpdatelogDatumuhrzeit).HasColumnType("nvarchar(100)").HasColumnName("updatelog_datumuhrzeit")

            entity.Property(Function(e) e.UpdatelogDateiname).HasColumnType("nvarchar(100)").HasColumnName("updatelog_dateiname")

            entity.Property(Function(e) e.UpdatelogMeldung).HasColumnType("nvarchar(4000)").HasColumnName("updatelog_meldung")
        End Sub)

        modelBuilder.Entity(Of Vorlage)(
        Sub(entity)
            entity.ToTable("vorlage")

            entity.Property(Function(e) e.VorlageId).HasColumnName("vorlage_id")

            ' gutachtenart_id is required here but not in gutachtenveranlasser_fragestellung,
            ' which maps the same column name without IsRequired.
            entity.Property(Function(e) e.GutachtenartId).IsRequired().HasColumnName("gutachtenart_id")

            entity.Property(Function(e) e.VorlageDateiname).IsRequired().HasColumnType("nvarchar(50)").HasColumnName("vorlage_dateiname")

            entity.Property(Function(e) e.VorlageBezeichnung).IsRequired().HasColumnType("nvarchar(100)").HasColumnName("vorlage_bezeichnung")

        End Sub)

    End Sub

End Class
End Namespace
