/*
 * Declares a set for each table, view and procedure result shape the data layer reaches, and
 * supplies a SQL Server connection when none is injected. EF Core assigns every DbSet property in
 * the DbContext constructor, so none needs an initializer. Each type reachable from a set joins
 * the model that OnModelCreatingPartial refines. As with any DbContext, one instance must not run
 * two operations at the same time, so concurrent work needs separate instances.
 */
using ralrero.data.DataAccess;
using Microsoft.EntityFrameworkCore;
using ralrero.data.Models;

namespace ralrero.data.DataAccess;

public partial class ralreroContext : DbContext
{
    /// <summary>
    /// Each set is exposed on the context. Unless a table or view name is set explicitly, EF Core
    /// maps each entity to the name of its DbSet property, not its type name. Renaming one of these
    /// properties can therefore point queries at a different database object. The properties are
    /// virtual so a derived context or a mocking library can replace a set.
    /// </summary>
    public virtual DbSet<RejestryZapisy> RejestryZapisies { get; set; }

    /// <summary>
    /// By convention the set name decides the object, not the type name: Repozytorium rows are read
    /// from Repozytoria, and the next set's Rozwiazanium rows from Rozwiazania.
    /// </summary>
    public virtual DbSet<Repozytorium> Repozytoria { get; set; }

    public virtual DbSet<Rozwiazanium> Rozwiazania { get; set; }

    /// <summary>
    /// Sesje is the principal of the link rows below, because OnModelCreatingPartial ties each
    /// SesjeNagraniaLinki to a session through its Sid column.
    /// </summary>
    public virtual DbSet<Sesje> Sesjes { get; set; }

    public virtual DbSet<SesjeGrupy> SesjeGrupies { get; set; }

    public virtual DbSet<SesjeJitsi> SesjeJitsis { get; set; }

    /// <summary>
    /// No ending was added to this name, so the object it selects is spelled exactly like the type,
    /// SesjePrzerwy.
    /// </summary>
    public virtual DbSet<SesjePrzerwy> SesjePrzerwy { get; set; }

    /// <summary>
    /// A link row has no navigation back to its session. To reach the session, read Sesjes by the
    /// link's Sid, or start from a session and follow its SesjeNagraniaLinkis.
    /// </summary>
    public virtual DbSet<SesjeNagraniaLinki> SesjeNagraniaLinkis { get; set; }

    public virtual DbSet<SesjeNagranium> SesjeNagrania { get; set; }

    /// <summary>
    /// SmsapiPotwierdzenium becomes SmsapiPotwierdzenia, and Smsy on the next set becomes Smsies,
    /// since only the property name counts.
    /// </summary>
    public virtual DbSet<SmsapiPotwierdzenium> SmsapiPotwierdzenia { get; set; }

    public virtual DbSet<Smsy> Smsies { get; set; }

    public virtual DbSet<SprzedazGrupy> SprzedazGrupies { get; set; }

    public virtual DbSet<SprzedazProdukty> SprzedazProdukties { get; set; }

    public virtual DbSet<Transakcje> Transakcjes { get; set; }

    public virtual DbSet<TransakcjeTypy> TransakcjeTypies { get; set; }

    public virtual DbSet<TransmisjaUstawienium> TransmisjaUstawienia { get; set; }

    public virtual DbSet<Uchwaly> Uchwalies { get; set; }

    public virtual DbSet<UchwalyNumerujOdNowaRocznie> UchwalyNumerujOdNowaRocznies { get; set; }

    /// <summary>
    /// Ustawienium and TransmisjaUstawienium both change -ium to -ia, so their objects are
    /// Ustawienia and TransmisjaUstawienia. UzytkownicyUstawienia below keeps its type name.
    /// </summary>
    public virtual DbSet<Ustawienium> Ustawienia { get; set; }

    public virtual DbSet<Uzytkownicy> Uzytkownicies { get; set; }

    public virtual DbSet<UzytkownicyMikrofony> UzytkownicyMikrofonies { get; set; }

    public virtual DbSet<UzytkownicyNoweHasla> UzytkownicyNoweHaslas { get; set; }

    public virtual DbSet<UzytkownicyOnline> UzytkownicyOnlines { get; set; }

    public virtual DbSet<UzytkownicySesjeOdczyt> UzytkownicySesjeOdczyts { get; set; }

    /// <summary>
    /// Like SesjePrzerwy, this property and the next use the type name unchanged as the object
    /// name.
    /// </summary>
    public virtual DbSet<UzytkownicyZaproszenia> UzytkownicyZaproszenia { get; set; }

    public virtual DbSet<UzytkownicyUstawienia> UzytkownicyUstawienia { get; set; }

    public virtual DbSet<Vc> Vcs { get; set; }

    public virtual DbSet<VcOnline> VcOnlines { get; set; }

    public virtual DbSet<VcSuperpublisher> VcSuperpublishers { get; set; }

    public virtual DbSet<Wersje> Wersjes { get; set; }

    public virtual DbSet<Wiadomosci> Wiadomoscis { get; set; }

    public virtual DbSet<WidokAdminKlienci> WidokAdminKliencis { get; set; }

    public virtual DbSet<WidokAdminOsobyKontaktowe> WidokAdminOsobyKontaktowes { get; set; }

    public virtual DbSet<WidokAdminUzytkownicy> WidokAdminUzytkownicies { get; set; }

    public virtual DbSet<WidokAnkiety> WidokAnkieties { get; set; }

    public virtual DbSet<WidokAnkietyOdpowiedzi> WidokAnkietyOdpowiedzis { get; set; }

    public virtual DbSet<WidokCzasNagranium> WidokCzasNagrania { get; set; }

    public virtual DbSet<WidokDoTranskrypcji> WidokDoTranskrypcjis { get; set; }

    public virtual DbSet<WidokEsesjatvTransmisje> WidokEsesjatvTransmisjes { get; set; }

    public virtual DbSet<WidokFaktury> WidokFakturies { get; set; }

    public virtual DbSet<WidokFakturyOld> WidokFakturyOlds { get; set; }

    public virtual DbSet<WidokFakturyPozycje> WidokFakturyPozycjes { get; set; }

    public virtual DbSet<WidokFakturyPozycjePokorekcie> WidokFakturyPozycjePokorekcies { get; set; }

    public virtual DbSet<WidokFakturyPozycjePokorekcieSuma> WidokFakturyPozycjePokorekcieSumas { get; set; }

    public virtual DbSet<WidokFakturyPozycjeVat> WidokFakturyPozycjeVats { get; set; }

    public virtual DbSet<WidokFakturyStawkivat> WidokFakturyStawkivats { get; set; }

    public virtual DbSet<WidokFakturySzukaj> WidokFakturySzukajs { get; set; }

    public virtual DbSet<WidokForumLudzie> WidokForumLudzies { get; set; }

    public virtual DbSet<WidokGlosowaniaGrupyZapisane> WidokGlosowaniaGrupyZapisanes { get; set; }

    public virtual DbSet<WidokGlosowaniaOdpowiedziGlosyWagi> WidokGlosowaniaOdpowiedziGlosyWagis { get; set; }

    public virtual DbSet<WidokGlosowaniaOdpowiedziGlosyWagiSpecjalne> WidokGlosowaniaOdpowiedziGlosyWagiSpecjalnes { get; set; }

    /// <summary>
    /// WidokGlosowanium maps to WidokGlosowania here, while WidokGlosowaniaSesjes further down is a
    /// separate type and set.
    /// </summary>
    public virtual DbSet<WidokGlosowanium> WidokGlosowania { get; set; }

    /// <summary>
    /// The two WidokInfosamorzadNadchodzace sets differ only by the 20. This one selects
    /// WidokInfosamorzadNadchodzacePosiedzenia20s and the next selects
    /// WidokInfosamorzadNadchodzacePosiedzenia.
    /// </summary>
    public virtual DbSet<WidokInfosamorzadNadchodzacePosiedzenia20> WidokInfosamorzadNadchodzacePosiedzenia20s { get; set; }

    public virtual DbSet<WidokInfosamorzadNadchodzacePosiedzenium> WidokInfosamorzadNadchodzacePosiedzenia { get; set; }

    public virtual DbSet<WidokInterpelacjeApi> WidokInterpelacjeApis { get; set; }

    public virtual DbSet<WidokInterpelacjeOdpowiedzi> WidokInterpelacjeOdpowiedzis { get; set; }

    public virtual DbSet<WidokKarty> WidokKarties { get; set; }

    public virtual DbSet<WidokKartyOdpowiedzi> WidokKartyOdpowiedzis { get; set; }

    public virtual DbSet<WidokKartyRozmowy> WidokKartyRozmowies { get; set; }

    public virtual DbSet<WidokKartySuma> WidokKartySumas { get; set; }

    public virtual DbSet<WidokKlienciInterpelacje> WidokKlienciInterpelacjes { get; set; }

    public virtual DbSet<WidokKlienciOpiekuni> WidokKlienciOpiekunis { get; set; }

    public virtual DbSet<WidokKomunikatyAdresaci> WidokKomunikatyAdresacis { get; set; }

    public virtual DbSet<WidokKomunikatyAdresaciOdczyt> WidokKomunikatyAdresaciOdczyts { get; set; }

    public virtual DbSet<WidokKontakty> WidokKontakties { get; set; }

    public virtual DbSet<WidokLudzieKadencje> WidokLudzieKadencjes { get; set; }

    public virtual DbSet<WidokMailingRalreroBezEsesjatv> WidokMailingRalreroBezEsesjatvs { get; set; }

    public virtual DbSet<WidokMailingKlienciSamorzadowi> WidokMailingKlienciSamorzadowis { get; set; }

    /// <summary>
    /// The property name does not follow the entity type name. Under the naming convention the
    /// property name is what selects the database object, so it must not be aligned with the type
    /// name without also mapping the type explicitly.
    /// </summary>
    public virtual DbSet<WidokMailingOsobyKontaktoweRalrero> WidokMailingOsobyKontaktoweEsesjas { get; set; }

    /// <summary>
    /// This set follows the usual pattern again, the type name plus a plural ending, unlike the set
    /// above it.
    /// </summary>
    public virtual DbSet<WidokMailingOsobyKontaktoweInne> WidokMailingOsobyKontaktoweInnes { get; set; }

    public virtual DbSet<WidokMailingPosiedzeniaPl> WidokMailingPosiedzeniaPls { get; set; }

    public virtual DbSet<WidokMailingSoleckie> WidokMailingSoleckies { get; set; }

    public virtual DbSet<WidokMailingTabletyInne> WidokMailingTabletyInnes { get; set; }

    public virtual DbSet<WidokMailingTemp> WidokMailingTemps { get; set; }

    public virtual DbSet<WidokNagranium> WidokNagrania { get; set; }

    public virtual DbSet<WidokNazwyKlientow> WidokNazwyKlientows { get; set; }

    public virtual DbSet<WidokNazwyKlientowOsoby> WidokNazwyKlientowOsobies { get; set; }

    public virtual DbSet<WidokOferty> WidokOferties { get; set; }

    public virtual DbSet<WidokOsoby> WidokOsobies { get; set; }

    public virtual DbSet<WidokOsobyTelefony> WidokOsobyTelefonies { get; set; }

    public virtual DbSet<WidokPolaczenium> WidokPolaczenia { get; set; }

    public virtual DbSet<WidokPortalGrupy> WidokPortalGrupies { get; set; }

    public virtual DbSet<WidokPortalInterpelacje> WidokPortalInterpelacjes { get; set; }

    public virtual DbSet<WidokPosiedzeniaNowy> WidokPosiedzeniaNowies { get; set; }

    public virtual DbSet<WidokPosiedzeniaNowyZalogowani> WidokPosiedzeniaNowyZalogowanis { get; set; }

    public virtual DbSet<WidokPosiedzeniaWszystkie> WidokPosiedzeniaWszystkies { get; set; }

    public virtual DbSet<WidokPosiedzeniaZUsunietymi> WidokPosiedzeniaZUsunietymis { get; set; }

    /// <summary>
    /// WidokPosiedzenium reads from WidokPosiedzenia, while the Nowy, Wszystkie and ZUsunietymi
    /// variants above each have their own type and object.
    /// </summary>
    public virtual DbSet<WidokPosiedzenium> WidokPosiedzenia { get; set; }

    public virtual DbSet<WidokPunktyGrupy> WidokPunktyGrupies { get; set; }

    public virtual DbSet<WidokRadni> WidokRadnis { get; set; }

    /// <summary>
    /// The plural ending goes after the digit, so the object for WidokRadni2 is WidokRadni2s.
    /// </summary>
    public virtual DbSet<WidokRadni2> WidokRadni2s { get; set; }

    public virtual DbSet<WidokSchemat> WidokSchemats { get; set; }

    public virtual DbSet<WidokSesjeUczestnicy> WidokSesjeUczestnicies { get; set; }

    public virtual DbSet<WidokSesjeUczestnicyObecnosc> WidokSesjeUczestnicyObecnoscs { get; set; }

    public virtual DbSet<WidokUczestnicyGlosowaniaKworum> WidokUczestnicyGlosowaniaKworums { get; set; }

    public virtual DbSet<WidokUczestnicyGlosowaniaNazwiska> WidokUczestnicyGlosowaniaNazwiskas { get; set; }

    public virtual DbSet<WidokUczestnicyGlosowanium> WidokUczestnicyGlosowania { get; set; }

    public virtual DbSet<WidokUzytkownicyChat> WidokUzytkownicyChats { get; set; }

    /// <summary>
    /// WidokUzytkownicyOnline and UzytkownicyOnline are separate types with separate objects,
    /// WidokUzytkownicyOnlines and UzytkownicyOnlines.
    /// </summary>
    public virtual DbSet<WidokUzytkownicyOnline> WidokUzytkownicyOnlines { get; set; }

    /// <summary>
    /// The s is added even after a final a, giving Wojewodztwas.
    /// </summary>
    public virtual DbSet<Wojewodztwa> Wojewodztwas { get; set; }

    public virtual DbSet<Wypowiedzi> Wypowiedzis { get; set; }

    public virtual DbSet<ZadaniaOdpowiedzialni> ZadaniaOdpowiedzialnis { get; set; }

    public virtual DbSet<ZadaniaStatusy> ZadaniaStatusies { get; set; }

    public virtual DbSet<ZadaniaZmianyStatusow> ZadaniaZmianyStatusows { get; set; }

    /// <summary>
    /// Zadanium rows come from Zadania, while the UzytkownicyZadanium set further down is a
    /// separate type with its own object.
    /// </summary>
    public virtual DbSet<Zadanium> Zadania { get; set; }

    public virtual DbSet<ZalacznikiTypy> ZalacznikiTypies { get; set; }

    public virtual DbSet<ZamowieniaStatusy> ZamowieniaStatusies { get; set; }

    public virtual DbSet<ZamowieniaTypy> ZamowieniaTypies { get; set; }

    public virtual DbSet<Zamowienium> Zamowienia { get; set; }

    public virtual DbSet<Zapytanium> Zapytania { get; set; }

    /// <summary>
    /// The last three sets here reuse the type name as the property name, so each reads from an
    /// object spelled like its type.
    /// </summary>
    public virtual DbSet<LudzieTypyOpiniujacyUstawienia> LudzieTypyOpiniujacyUstawienia { get; set; }

    public virtual DbSet<PunktyAgenda> PunktyAgenda { get; set; }

    public virtual DbSet<LinkLudzieTypyLudzie> LinkLudzieTypyLudzie { get; set; }
    /// <summary>
    /// From here on, the sets hold result shapes of stored procedures and logins rather than plain
    /// tables. Rows come from running the procedure against the set, for example with FromSqlRaw.
    /// Querying one of these sets directly targets an object named after the property.
    /// </summary>
    public virtual DbSet<ZalogujResult> ZalogujResult { get; set; }
    /// <summary>
    /// A FromSqlRaw result must contain a column for every mapped property of the set's type. A
    /// procedure that drops or renames a column therefore breaks reads of that type at run time.
    /// </summary>
    public virtual DbSet<UpdatePassResult> UpdatePassResult { get; set; }
    public virtual DbSet<EmailTemp> EmailTemp { get; set; }
    public virtual DbSet<DodajSms> DodajSms { get; set; }
    public virtual DbSet<GetSms> GetSms { get; set; }
    public virtual DbSet<GetAnnouncementLogs> GetAnnouncementLogs { get; set; }
    /// <summary>
    /// Two shapes for presence rows are declared, one of them named WithoutId. Choose the type
    /// whose mapped properties the procedure's columns cover.
    /// </summary>
    public virtual DbSet<PresenceResult> PresenceResult { get; set; }
    public virtual DbSet<PresenceResultWithoutId> PresenceResultWithoutId { get; set; }
    public virtual DbSet<GetUsersForVoting> GetUsersForVoting { get; set; }
    /// <summary>
    /// Here the set name is plural and the type singular: a direct LINQ query would target
    /// GetResolutionNumbers, while FromSqlRaw reads whatever its SQL returns.
    /// </summary>
    public virtual DbSet<GetResolutionNumber> GetResolutionNumbers { get; set; }
    public virtual DbSet<GetGuest> GetGuests { get; set; }
    /// <summary>
    /// EF Core cannot build further SQL around a stored procedure call. After FromSqlRaw on sets
    /// like these, apply LINQ operators only once the rows are loaded, for example after ToList or
    /// AsEnumerable.
    /// </summary>
    public virtual DbSet<GetDiscussionQuestionsVoices> GetDiscussionQuestionsVoices { get; set; }
    public virtual DbSet<GetDiscussionQuestionsVoicesPublic> GetDiscussionQuestionsVoicesPublic { get; set; }
    public virtual DbSet<PresenceCopySession> PresenceCopySessions { get; set; }
    public virtual DbSet<QuorumToggle> QuorumToggles { get; set; }
    /// <summary>
    /// Each Discuss set has its own type, and its property name adds s or es (DiscussGiveSpeeches);
    /// that property name is what a direct query would use.
    /// </summary>
    public virtual DbSet<DiscussAsk> DiscussAsks { get; set; }
    public virtual DbSet<DiscussEnd> DiscussEnds { get; set; }
    public virtual DbSet<DiscussStart> DiscussStarts { get; set; }
    public virtual DbSet<DiscussActive> DiscussActives { get; set; }
    public virtual DbSet<DiscussGiveSpeech> DiscussGiveSpeeches { get; set; }
    public virtual DbSet<DiscussAddFavouriteGuest> DiscussAddFavouriteGuests { get; set; }
    public virtual DbSet<AddTimeForUserSpeaker> AddTimeForUserSpeaker { get; set; }
    public virtual DbSet<GuestTemporaryGroup> GuestTemporaryGroups { get; set; }
    public virtual DbSet<DiscussGuestRemove> DiscussGuestRemoves { get; set; }
    public virtual DbSet<AktywnePunkty> AktywnePunkties { get; set; }
    public virtual DbSet<VotingGetNew> VotingGetNews { get; set; }
    public virtual DbSet<VotingUserList> VotingUserLists { get; set; }
    public virtual DbSet<VotingStart> VotingStarts { get; set; }
    public virtual DbSet<ProtocolInquirersList> ProtocolInquirersLists { get; set; }
    /// <summary>
    /// This set name differs from its type: VotingsGetUsersResults is reached through
    /// VotingUsersResults, so trace its uses by the property name, not the type name.
    /// </summary>
    public virtual DbSet<VotingsGetUsersResults> VotingUsersResults { get; set; }
    public virtual DbSet<SesjeGoscie> SesjeGoscies { get; set; }
    /// <summary>
    /// This set name drops part of its type name, so AktywnyPunktUstawProcedure is reached as
    /// AktywnyPunktUstaw.
    /// </summary>
    public virtual DbSet<AktywnyPunktUstawProcedure> AktywnyPunktUstaw { get; set; }
    public virtual DbSet<GlosowaniaZalogujNew> GlosowaniaZalogujNew { get; set; }
    public virtual DbSet<GlosowaniaPoliczTajne> GlosowaniaPoliczTajne { get; set; }
    public virtual DbSet<ObecnoscPobierzZGlosowania> ObecnoscPobierzZGlosowania { get; set; }
    public virtual DbSet<BlockVotingResults> BlockVotingResults { get; set; }
    public virtual DbSet<AktualizujHaslaUzytkownikow> AktualizujHaslaUzytkownikows { get; set; }
    /// <summary>
    /// ZalogujPin and ZalogujResult are distinct result shapes, and this one is reached through
    /// ZalogujPins.
    /// </summary>
    public virtual DbSet<ZalogujPin> ZalogujPins { get; set; }
    public virtual DbSet<UzytkownicyZadaniaStatusy> UzytkownicyZadaniaStatusies { get; set; }
    public virtual DbSet<UzytkownicyZadaniaTypy> UzytkownicyZadaniaTypies { get; set; }
    public virtual DbSet<UzytkownicyZadanium> UzytkownicyZadania { get; set; }
    /// <summary>
    /// The ApiGet sets use their type names unchanged as property names.
    /// </summary>
    public virtual DbSet<ApiGetMics> ApiGetMics { get; set; }
    public virtual DbSet<ApiGetNfcUsers> ApiGetNfcUsers { get; set; }
    public virtual DbSet<ApiGetMicsUsers> ApiGetMicsUsers { get; set; }
    public virtual DbSet<ApiGetCamsUsers> ApiGetCamsUsers { get; set; }
    public virtual DbSet<ApiGetCams> ApiGetCams { get; set; }
    public virtual DbSet<ReportBug> ReportBugs { get; set; }
    public virtual DbSet<ReportBugType> ReportBugTypes { get; set; }
    /// <summary>
    /// WidokGlosowaniaSesje sits among the result sets, but by convention it still maps to the
    /// object named by its property, WidokGlosowaniaSesjes.
    /// </summary>
    public virtual DbSet<WidokGlosowaniaSesje> WidokGlosowaniaSesjes { get; set; }
    public virtual DbSet<UczestnictwoWGlosowaniach> UczestnictwoWGlosowaniaches { get; set; }
    public virtual DbSet<RalreroChangelog> RalreroChangelogs { get; set; }
    public virtual DbSet<PobierzNumerPosiedzenia> PobierzNumerPosiedzenia { get; set; }
    /// <summary>
    /// Here the type name already ends in -ies, and the property repeats it without another ending.
    /// </summary>
    public virtual DbSet<KworumSesjeUzytkownicies> KworumSesjeUzytkownicies { get; set; }
    public virtual DbSet<AktywneSesje> AktywneSesjes { get; set; }
    /// <summary>
    /// Placeholder and SesjePlaceholder are separate types. The second is reached through
    /// SessionPlaceholder, whose name matches neither type.
    /// </summary>
    public virtual DbSet<Placeholder> Placeholders { get; set; }
    public virtual DbSet<SesjePlaceholder> SessionPlaceholder { get; set; }
    /// <summary>
    /// This property adds the plural ending to the whole type name, so its object is
    /// KlienciNowaRalreRoCsses.
    /// </summary>
    public virtual DbSet<KlienciNowaRalreRoCss> KlienciNowaRalreRoCsses { get; set; }
    /// <summary>
    /// EF Core runs this once for each context instance, after any options passed to the
    /// constructor have been applied.
    /// </summary>
    protected override void OnConfiguring(DbContextOptionsBuilder optionsBuilder)
    {
        // The builder counts as configured when options arrived from outside, such as AddDbContext
        // or a constructor argument. In that case the fallback below is skipped, so injected
        // configuration always takes precedence. Without this check, every context would be
        // pointed at the fixed server, overriding the registered connection.
        if (!optionsBuilder.IsConfigured)
        {
            // This fallback reads its connection string from the environment, so changing its
            // server or credentials needs no rebuild. It only applies when a context is created
            // with no options at all, such as through a parameterless constructor.
            optionsBuilder.UseSqlServer(System.Environment.GetEnvironmentVariable("RALRERO_DB_CONNECTION"));
        }
    }
}
