/*
 * Gives the rest of the program an Entity Framework Core unit of work over the application's
 * database. Each instance runs queries against the mapped tables and records the changes made to
 * the entities it returns. Callers get an instance built from injected options or create one with
 * the parameterless constructor. They then read or modify rows through the DbSet properties and
 * commit with SaveChanges. All sets on one instance share a single change tracker and connection,
 * so entities loaded from different sets can be changed together and saved in one call. An
 * instance is meant for one short operation and must not be used from two threads at once.
 */
using ralrero.data.Models;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.DataAccess;

public partial class ralreroContext : DbContext
{
    /// <summary>
    /// Creating the context this way supplies no options, so the provider and connection string
    /// have to be set in an OnConfiguring override of this class. If none is set, EF Core throws an
    /// InvalidOperationException on the first query or save, not here in the constructor.
    /// </summary>
    public ralreroContext()
    {
    }

    /// <summary>
    /// The options carry the SQL Server provider, the connection string and other settings. Typing
    /// them as DbContextOptions&lt;ralreroContext&gt; ties them to this context, so a container
    /// holding several contexts hands each one its own options. They go straight to the base
    /// constructor, which applies them before first use.
    /// </summary>
    public ralreroContext(DbContextOptions<ralreroContext> options)
        : base(options)
    {
    }

    /// <summary>
    /// Because each set has a public setter, the DbContext base constructor finds it by reflection
    /// and assigns a live DbSet. So these properties are not null after construction, and callers
    /// should not replace them. Each property also registers its entity type in the model by
    /// convention.
    /// </summary>
    public virtual DbSet<AdminIp> AdminIps { get; set; }

    /// <summary>
    /// By convention the table name comes from the property name unless model configuration maps it
    /// elsewhere. Here the property and the entity type share the name Adfs, so both point to the
    /// same default table name.
    /// </summary>
    public virtual DbSet<Adfs> Adfs { get; set; }

    public virtual DbSet<AdminMachine> AdminMachines { get; set; }

    public virtual DbSet<AdminObecnosci> AdminObecnoscis { get; set; }

    /// <summary>
    /// Queries written against a set are translated to SQL and run on the server. For example,
    /// AdminPowiadomienia.Count() sends one SELECT COUNT query and does not load the rows into
    /// memory.
    /// </summary>
    public virtual DbSet<AdminPowiadomienium> AdminPowiadomienia { get; set; }

    public virtual DbSet<AdminSm> AdminSms { get; set; }

    public virtual DbSet<AdminTerminarz> AdminTerminarzs { get; set; }

    public virtual DbSet<AdminTerminarzKomentarze> AdminTerminarzKomentarzes { get; set; }

    public virtual DbSet<AdminTerminarzTypy> AdminTerminarzTypies { get; set; }

    public virtual DbSet<AdminTerminarzTypyWybor> AdminTerminarzTypyWybors { get; set; }

    public virtual DbSet<AdminTerminarzUzytkownicy> AdminTerminarzUzytkownicies { get; set; }

    public virtual DbSet<AdminUprawnieniaUzytkownicy> AdminUprawnieniaUzytkownicies { get; set; }

    public virtual DbSet<AdminUprawnienium> AdminUprawnienia { get; set; }

    /// <summary>
    /// Find on this set first looks in the change tracker for an entity with the given key. It
    /// queries the database only when none is tracked, so two Find calls with the same key on one
    /// instance return the same object.
    /// </summary>
    public virtual DbSet<AdminUzytkownicy> AdminUzytkownicies { get; set; }

    public virtual DbSet<AdminUzytkownicyKlienci> AdminUzytkownicyKliencis { get; set; }

    public virtual DbSet<AdminWidokZadanium> AdminWidokZadania { get; set; }

    public virtual DbSet<AdminZapytanium> AdminZapytania { get; set; }

    public virtual DbSet<Aktualnosci> Aktualnoscis { get; set; }

    public virtual DbSet<AktualnosciKomentarze> AktualnosciKomentarzes { get; set; }

    public virtual DbSet<AktualnosciStrona> AktualnosciStronas { get; set; }

    public virtual DbSet<AktywniUzytkownicy> AktywniUzytkownicies { get; set; }

    public virtual DbSet<Ankiety> Ankieties { get; set; }

    public virtual DbSet<AnkietyGlosy> AnkietyGlosies { get; set; }

    public virtual DbSet<AnkietyOdpowiedzi> AnkietyOdpowiedzis { get; set; }

    public virtual DbSet<AnkietyWyniki> AnkietyWynikis { get; set; }

    public virtual DbSet<ApiObecnosc> ApiObecnoscs { get; set; }

    public virtual DbSet<AutoryzacjaSmsKody> AutoryzacjaSmsKodies { get; set; }

    public virtual DbSet<BiploAdministratorzy> BiploAdministratorzies { get; set; }

    public virtual DbSet<BiploArtykuly> BiploArtykulies { get; set; }

    public virtual DbSet<BiploConfig> BiploConfigs { get; set; }

    public virtual DbSet<BiploDzialy> BiploDzialies { get; set; }

    public virtual DbSet<BpWidokKlienci> BpWidokKliencis { get; set; }

    public virtual DbSet<BpWidokOferty> BpWidokOferties { get; set; }

    public virtual DbSet<BpWidokUzytkownicy> BpWidokUzytkownicies { get; set; }

    public virtual DbSet<Budzetyjst> Budzetyjsts { get; set; }

    /// <summary>
    /// Adding an entity to Bugs only marks it as Added in the tracker. The INSERT is sent when
    /// SaveChanges runs. Rows added to Bugs and BugsUwagis before one SaveChanges call are written
    /// in a single transaction by default, so either both inserts land or neither does.
    /// </summary>
    public virtual DbSet<Bug> Bugs { get; set; }

    public virtual DbSet<BugsPriorytet> BugsPriorytets { get; set; }

    public virtual DbSet<BugsStatusy> BugsStatusies { get; set; }

    /// <summary>
    /// The order of the sets has no effect on the model. EF Core builds it from the set of
    /// properties, so this one could sit anywhere in the list.
    /// </summary>
    public virtual DbSet<MadkomBip> MadkomBips { get; set; }

    public virtual DbSet<BugsTypy> BugsTypies { get; set; }

    public virtual DbSet<BugsUwagi> BugsUwagis { get; set; }

    public virtual DbSet<Calendar> Calendars { get; set; }

    public virtual DbSet<Ceny> Cenies { get; set; }

    public virtual DbSet<Chat> Chats { get; set; }

    public virtual DbSet<ChatOdczytane> ChatOdczytanes { get; set; }

    public virtual DbSet<DicentisKonfiguracja> DicentisKonfiguracjas { get; set; }

    public virtual DbSet<DicentisWyniki> DicentisWynikis { get; set; }

    public virtual DbSet<DyskusjaGlosy> DyskusjaGlosies { get; set; }

    public virtual DbSet<DyskusjaTryby> DyskusjaTrybies { get; set; }

    public virtual DbSet<DyskusjaProfile> DyskusjaProfiles { get; set; }

    public virtual DbSet<DyskusjaTrybyBlokadum> DyskusjaTrybyBlokada { get; set; }

    public virtual DbSet<DyskusjaTypy> DyskusjaTypies { get; set; }

    public virtual DbSet<Dystrybutorzy> Dystrybutorzies { get; set; }

    public virtual DbSet<DystrybutorzyKlienci> DystrybutorzyKliencis { get; set; }

    public virtual DbSet<Emaile> Emailes { get; set; }

    public virtual DbSet<EraseFaxy> EraseFaxies { get; set; }

    public virtual DbSet<EraseFaxyNumery> EraseFaxyNumeries { get; set; }

    public virtual DbSet<EraseOldAdministratorzy> EraseOldAdministratorzies { get; set; }

    public virtual DbSet<EsesjatvTransmisje> EsesjatvTransmisjes { get; set; }

    /// <summary>
    /// Entities loaded from Fakturies are tracked by default. Changing a property and then calling
    /// SaveChanges issues an UPDATE that covers only the columns detected as changed, compared with
    /// the snapshot taken at load time.
    /// </summary>
    public virtual DbSet<Faktury> Fakturies { get; set; }

    public virtual DbSet<FakturyFormaPlatnosci> FakturyFormaPlatnoscis { get; set; }

    public virtual DbSet<FakturyGtu> FakturyGtus { get; set; }

    public virtual DbSet<FakturyGtuSymbole> FakturyGtuSymboles { get; set; }

    public virtual DbSet<FakturyNumeracja> FakturyNumeracjas { get; set; }

    public virtual DbSet<FakturyPozycje> FakturyPozycjes { get; set; }

    public virtual DbSet<FakturyPozycjeKorektum> FakturyPozycjeKorekta { get; set; }

    public virtual DbSet<FakturyVat> FakturyVats { get; set; }

    public virtual DbSet<FaqKategorie> FaqKategories { get; set; }

    public virtual DbSet<FaqPytanium> FaqPytania { get; set; }

    public virtual DbSet<ForumAdministracja> ForumAdministracjas { get; set; }

    public virtual DbSet<ForumKategorie> ForumKategories { get; set; }

    public virtual DbSet<ForumPosty> ForumPosties { get; set; }

    public virtual DbSet<ForumStatusy> ForumStatusies { get; set; }

    public virtual DbSet<ForumTematy> ForumTematies { get; set; }

    public virtual DbSet<Generacja> Generacjas { get; set; }

    public virtual DbSet<GlosowaniaGlosy> GlosowaniaGlosies { get; set; }

    public virtual DbSet<GlosowaniaGrupy> GlosowaniaGrupies { get; set; }

    public virtual DbSet<GlosowaniaImienne> GlosowaniaImiennes { get; set; }

    public virtual DbSet<GlosowaniaNieimienne> GlosowaniaNieimiennes { get; set; }

    public virtual DbSet<GlosowaniaOdpowiedzi> GlosowaniaOdpowiedzis { get; set; }

    public virtual DbSet<GlosowaniaOdpowiedziGlosy> GlosowaniaOdpowiedziGlosies { get; set; }

    public virtual DbSet<GlosowaniaOdpowiedziGlosyImienne> GlosowaniaOdpowiedziGlosyImiennes { get; set; }

    public virtual DbSet<GlosowaniaTryby> GlosowaniaTrybies { get; set; }

    public virtual DbSet<GlosowaniaTypy> GlosowaniaTypies { get; set; }

    /// <summary>
    /// For read-only lists, AsNoTracking on this set skips the snapshot and identity map. This
    /// lowers memory use, but changes made to those objects are ignored by SaveChanges.
    /// </summary>
    public virtual DbSet<Glosowanium> Glosowania { get; set; }

    public virtual DbSet<GrupyBlokadum> GrupyBlokada { get; set; }

    public virtual DbSet<GlosowaniaWykluczenium> GlosowaniaWykluczenia { get; set; }

    public virtual DbSet<GrupyTypy> GrupyTypies { get; set; }

    public virtual DbSet<Infosamorzad> Infosamorzads { get; set; }

    public virtual DbSet<InfosamorzadNewsyTagi> InfosamorzadNewsyTagis { get; set; }

    public virtual DbSet<InfosamorzadStatusy> InfosamorzadStatusies { get; set; }

    public virtual DbSet<InfosamorzadTagi> InfosamorzadTagis { get; set; }

    public virtual DbSet<InfosamorzadUzytkownicy> InfosamorzadUzytkownicies { get; set; }

    public virtual DbSet<InfosamorzadWydarzenium> InfosamorzadWydarzenia { get; set; }

    public virtual DbSet<Interpelacje> Interpelacjes { get; set; }

    public virtual DbSet<InterpelacjeOdpowiedzi> InterpelacjeOdpowiedzis { get; set; }

    public virtual DbSet<InterpelacjeTypy> InterpelacjeTypies { get; set; }

    public virtual DbSet<InterpelacjeUzytkownicy> InterpelacjeUzytkownicies { get; set; }

    /// <summary>
    /// This property is named exactly like its entity type, unlike most sets here, which use a
    /// plural form. Under the default convention the table name is therefore the singular name.
    /// </summary>
    public virtual DbSet<LicznikInterpelacji> LicznikInterpelacji { get; set; }

    public virtual DbSet<JitsiKlienci> JitsiKliencis { get; set; }

    public virtual DbSet<JitsiSerwery> JitsiSerweries { get; set; }

    public virtual DbSet<KameraPozycje> KameraPozycjes { get; set; }

    public virtual DbSet<KameraPozycjeUzytkownicy> KameraPozycjeUzytkownicies { get; set; }

    public virtual DbSet<KameraTypy> KameraTypies { get; set; }

    public virtual DbSet<Kamery> Kameries { get; set; }

    /// <summary>
    /// As with LicznikInterpelacji, the property repeats the type name KameryVmix. Any rename of
    /// the property changes the convention-based table name unless the mapping is set explicitly.
    /// </summary>
    public virtual DbSet<KameryVmix> KameryVmix { get; set; }

    public virtual DbSet<Kartyrozmowy> Kartyrozmowies { get; set; }

    public virtual DbSet<KlienciDaneDoFaktury> KlienciDaneDoFakturies { get; set; }

    public virtual DbSet<KlienciDokumenty> KlienciDokumenties { get; set; }

    public virtual DbSet<KlienciDokumentyTypy> KlienciDokumentyTypies { get; set; }

    public virtual DbSet<KlienciKarty> KlienciKarties { get; set; }

    public virtual DbSet<KlienciKartyCele> KlienciKartyCeles { get; set; }

    public virtual DbSet<KlienciKartyKomentarze> KlienciKartyKomentarzes { get; set; }

    public virtual DbSet<KlienciKartyOsoby> KlienciKartyOsobies { get; set; }

    public virtual DbSet<KlienciKartyStatusy> KlienciKartyStatusies { get; set; }

    public virtual DbSet<KlienciKartyTypy> KlienciKartyTypies { get; set; }

    public virtual DbSet<KlienciLogo> KlienciLogos { get; set; }

    public virtual DbSet<KlienciNotatki> KlienciNotatkis { get; set; }

    public virtual DbSet<KlienciOferty> KlienciOferties { get; set; }

    public virtual DbSet<KlienciOplaty> KlienciOplaties { get; set; }

    public virtual DbSet<KlienciPolozenie> KlienciPolozenies { get; set; }

    public virtual DbSet<KlienciPrezentacje> KlienciPrezentacjes { get; set; }

    public virtual DbSet<KlienciRozwiazanium> KlienciRozwiazania { get; set; }

    public virtual DbSet<KlienciSmsapi> KlienciSmsapis { get; set; }

    public virtual DbSet<KlienciStatusy> KlienciStatusies { get; set; }

    public virtual DbSet<KlienciTypy> KlienciTypies { get; set; }

    /// <summary>
    /// This property also carries its entity's name unchanged. The convention-based table name is
    /// therefore KlienciUstawienia itself.
    /// </summary>
    public virtual DbSet<KlienciUstawienia> KlienciUstawienia { get; set; }

    public virtual DbSet<Komisje> Komisjes { get; set; }

    public virtual DbSet<Komunikaty> Komunikaties { get; set; }

    public virtual DbSet<KomunikatyGrupy> KomunikatyGrupies { get; set; }

    public virtual DbSet<KomunikatyLudzie> KomunikatyLudzies { get; set; }

    public virtual DbSet<KomunikatyOdczyt> KomunikatyOdczyts { get; set; }

    public virtual DbSet<KomunikatyPliki> KomunikatyPlikis { get; set; }

    public virtual DbSet<KworumAktywne> KworumAktywnes { get; set; }

    public virtual DbSet<Kraje> Krajes { get; set; }

    public virtual DbSet<Licencje> Licencjes { get; set; }

    public virtual DbSet<LimtelLog> LimtelLogs { get; set; }

    public virtual DbSet<LimtelPolaczenium> LimtelPolaczenia { get; set; }

    public virtual DbSet<Linki> Linkis { get; set; }

    public virtual DbSet<LogowaniaBledne> LogowaniaBlednes { get; set; }

    public virtual DbSet<Logowanium> Logowania { get; set; }

    /// <summary>
    /// Calling Remove on this set only marks the entity as Deleted. The DELETE statement runs at
    /// the next SaveChanges, and discarding the context before that leaves the row in place.
    /// </summary>
    public virtual DbSet<Ludzie> Ludzies { get; set; }

    public virtual DbSet<LudzieOkregi> LudzieOkregis { get; set; }

    public virtual DbSet<LudzieTypy> LudzieTypies { get; set; }

    public virtual DbSet<LudzieWTypach> LudzieWTypaches { get; set; }

    public virtual DbSet<MailAdresaci> MailAdresacis { get; set; }

    public virtual DbSet<MailAdresy> MailAdresies { get; set; }

    public virtual DbSet<MailCc> MailCcs { get; set; }

    public virtual DbSet<MailNadawca> MailNadawcas { get; set; }

    public virtual DbSet<MailOdczyt> MailOdczyts { get; set; }

    public virtual DbSet<MailStopki> MailStopkis { get; set; }

    public virtual DbSet<MailZalaczniki> MailZalacznikis { get; set; }

    public virtual DbSet<MailZgloszenium> MailZgloszenia { get; set; }

    public virtual DbSet<MailingAdresy> MailingAdresies { get; set; }

    public virtual DbSet<MailingSzkoly1> MailingSzkoly1s { get; set; }

    public virtual DbSet<Mailingi> Mailingis { get; set; }

    public virtual DbSet<MikrofonyDicentisKolejka> MikrofonyDicentisKolejkas { get; set; }

    public virtual DbSet<MikrofonyDicentisUser> MikrofonyDicentisUsers { get; set; }

    public virtual DbSet<MikrofonyDicentisZalogowani> MikrofonyDicentisZalogowanis { get; set; }

    public virtual DbSet<MikrofonyRady> MikrofonyRadies { get; set; }

    public virtual DbSet<MikrofonyStrefy> MikrofonyStrefies { get; set; }

    public virtual DbSet<MikrofonyUzytkownicy> MikrofonyUzytkownicies { get; set; }

    public virtual DbSet<Newsletter> Newsletters { get; set; }

    public virtual DbSet<NoweWypowiedzi> NoweWypowiedzis { get; set; }

    public virtual DbSet<Numeracje> Numeracjes { get; set; }

    /// <summary>
    /// Local exposes the Obecnosc entities this instance is already tracking, including added ones
    /// not yet saved. It never queries the database, so it is empty on a fresh context.
    /// </summary>
    public virtual DbSet<Obecnosc> Obecnoscs { get; set; }

    public virtual DbSet<ObecnoscCza> ObecnoscCzas { get; set; }

    public virtual DbSet<ObecnoscTypy> ObecnoscTypies { get; set; }

    public virtual DbSet<ObecnoscDlaPosiedzenia> ObecnoscDlaPosiedzenia { get; set; }

    public virtual DbSet<Oferty> Oferties { get; set; }

    public virtual DbSet<OfertyProdukty> OfertyProdukties { get; set; }

    public virtual DbSet<OfertyStatusy> OfertyStatusies { get; set; }

    public virtual DbSet<OfertyUwagi> OfertyUwagis { get; set; }

    public virtual DbSet<Ping> Pings { get; set; }

    public virtual DbSet<Pliki> Plikis { get; set; }

    public virtual DbSet<PortalKadencjaRadni> PortalKadencjaRadnis { get; set; }

    public virtual DbSet<Portale> Portales { get; set; }

    public virtual DbSet<Powiaty> Powiaties { get; set; }

    public virtual DbSet<PracownicyWyjscium> PracownicyWyjscia { get; set; }

    public virtual DbSet<Protokoly> Protokolies { get; set; }

    public virtual DbSet<ProtokolyStare> ProtokolyStares { get; set; }

    public virtual DbSet<Punkty> Punkties { get; set; }

    public virtual DbSet<PunktyOdpowiedzialni> PunktyOdpowiedzialnis { get; set; }

    public virtual DbSet<PunktyOpiniuja> PunktyOpiniujas { get; set; }

    public virtual DbSet<PunktyZalaczniki> PunktyZalacznikis { get; set; }

    public virtual DbSet<PunktyUdostepnioneGlosowania> PunktyUdostepnioneGlosowanias { get; set; }

    public virtual DbSet<Push> Pushes { get; set; }

    public virtual DbSet<PushAplikacje> PushAplikacjes { get; set; }

    public virtual DbSet<PushSender> PushSenders { get; set; }

    public virtual DbSet<RadaKadencje> RadaKadencjes { get; set; }

    public virtual DbSet<RadyIp> RadyIps { get; set; }

    public virtual DbSet<RadyMiejskie> RadyMiejskies { get; set; }

    public virtual DbSet<RadyYoutube> RadyYoutubes { get; set; }

    /// <summary>
    /// All sets are virtual, so a derived class or test double can override them and return
    /// in-memory data. This instance is not thread-safe: starting a second query on any set while
    /// another is still running on the same context throws an InvalidOperationException.
    /// </summary>
    public virtual DbSet<Rejestry> Rejestries { get; set; }
}
