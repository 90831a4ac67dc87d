/*
 * Builds one repository object per data area over a single context and publishes each one through
 * a property typed by its interface. The constructor is the only code that fills these properties,
 * and it creates every repository with the same ralreroContext instance, so all of them share that
 * context and any state it holds. Each repository receives only the context and never another
 * repository, so the order in which they are created has no effect. Callers reach data by picking
 * a property and calling its interface members. This class runs no queries itself and has no
 * methods besides the constructor.
 */
using ralrero.data.DataAccess;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;

namespace ralrero.data.Repositories
{
    /// <summary>
    /// Single entry point over every repository of the data layer. One instance holds the
    /// ralreroContext it was given and keeps it reachable for as long as it lives. This class never
    /// disposes that context, so whoever created the context owns its disposal, and this object
    /// should not outlive it.
    /// </summary>
    public sealed class ralreRoRepository : IeSesjaRepository
    {
        #region Properties
        /// <summary>
        /// Each property is typed by an interface, so callers see only that interface's members,
        /// while the constructor alone decides which concrete class stands behind it. Every
        /// property is filled with a newly created object, so none of them is null once
        /// construction finishes.
        /// </summary>
        public IInfosamorzadsRepository Infosamorzads
        {
            get;
            // The private setter means only code inside this class can assign the property. The
            // constructor is the only such code, so in practice the value stays the same for the
            // life of the object.
            private set;
        }

        public ISesjesRepository Sesjes
        {
            get;
            private set;
        }

        public ISesjeGrupiesRepository SesjeGrupies
        {
            get;
            private set;
        }

        public ILudziesRepository Ludzies
        {
            get;
            private set;
        }

        public IRepozytoriaRepository Repozytoria
        {
            get;
            private set;
        }

        public IPunktiesRepository Punkties
        {
            get;
            private set;
        }

        public IPunktyZalacznikisRepository PunktyZalacznikis
        {
            get;
            private set;
        }

        public IUchwaliesRepository Uchwalies
        {
            get;
            private set;
        }

        /// <summary>
        /// Unlike its neighbours, this property keeps the Repository suffix in its name, and that
        /// name is identical to its concrete class name, which makes the two easy to confuse when
        /// reading the constructor.
        /// </summary>
        public IUchwalyNumOdNowaRocznieRepository UchwalyNumOdNowaRocznieRepository
        {
            get;
            private set;
        }

        public IPunktyOdpowiedzialnisRepository PunktyOdpowiedzialnis
        {
            get;
            private set;
        }

        public IPunktyOpiniujasRepository PunktyOpiniujas
        {
            get;
            private set;
        }

        public IPunktyUdostepnioneGlosowaniaRepository PunktyUdostepnioneGlosowania
        {
            get;
            private set;
        }

        public ILogowaniaRepository Logowania
        {
            get;
            private set;
        }

        public IEmailTempRepository EmailTemp
        {
            get;
            private set;
        }

        public ISmsiesRepository Smsies
        {
            get;
            private set;
        }

        public IKomunikatyGrupiesRepository KomunikatyGrupies
        {
            get;
            private set;
        }

        public IKomunikatiesRepository Komunikaties
        {
            get;
            private set;
        }

        public IKomunikatyOdczytsRepository KomunikatyOdczyts
        {
            get;
            private set;
        }

        public IKomunikatyLudziesRepository KomunikatyLudzies
        {
            get;
            private set;
        }

        public IWidokKontaktiesRepository WidokKontakties
        {
            get;
            private set;
        }

        public IPresenceResultWithoutIdRepository PresenceResultWithoutId
        {
            get;
            private set;
        }

        public IAktywnePunktyRepository AktywnePunkties
        {
            get;
            private set;
        }

        public IWypowiedziRepository Wypowiedzi
        {
            get;
            private set;
        }

        public IGrupyBlokadaRepository GrupyBlokada
        {
            get;
            private set;
        }

        public IKomunikatyPlikisRepository KomunikatyPlikis
        {
            get;
            private set;
        }

        public IPresenceResultRepository PresenceResult
        {
            get;
            private set;
        }

        public ITransakcjesRepository Transakcjes
        {
            get;
            private set;
        }

        public IDodajSmsRepository DodajSms
        {
            get;
            private set;
        }

        public IEmailesRepository Emailes
        {
            get;
            private set;
        }

        /// <summary>
        /// Backed by GetAnnouncementLogsRepository, which is sealed and adds nothing to
        /// BaseRepository, so everything reachable through this property comes from the generic
        /// base over the GetAnnouncementLogs model.
        /// </summary>
        public IGetAnnouncementLogsRepository GetAnnouncementLogs
        {
            get;
            private set;
        }

        /// <summary>
        /// From here on the properties use the compact auto-property form. Those written with
        /// private set behave exactly like the expanded ones above: public read, and a write
        /// allowed only from inside this class.
        /// </summary>
        public IUpdatePassResultRepository UpdatePassResult { get; private set; }
        public IGetResolutionNumbersRepository GetResolutionNumbers { get; private set; }
        public IGetGuestRepository GetGuest { get; private set; }
        public IGetDiscussionQuestionsVoicesRepository GetDiscussionQuestionsVoices { get; private set; }
        public IGetDiscussionQuestionsVoicesPublicRepository GetDiscussionQuestionsVoicesPublic { get; private set; }
        public IDyskusjaTypiesRepository DyskusjaTypies { get; private set; }
        public IRadyKadencjesRepository RadyKadencjes { get; private set; }
        public ISesjePrzerwy SesjePrzerwy { get; private set; }
        public IWidokSesjeUczestniciesRepository WidokSesjeUczestnicies { get; private set; }
        public IObecnoscsRepository Obecnoscs { get; private set; }
        public IPresenceCopySessionsRepository PresenceCopySessions { get; private set; }
        public IQuorumTogglesRepository QuorumToggles { get; private set; }
        public IKworumAktywnesRepository KworumAktywnes { get; private set; }
        public IDiscussAskRepository DiscussAsk { get; private set; }
        public IDiscussEndsRepository DiscussEnds { get; private set; }
        public IDiscussStartsRepository DiscussStarts { get; private set; }
        public IDiscussActivesRepository DiscussActives { get; private set; }
        public IDiscussGiveSpeechesRepository DiscussGiveSpeeches { get; private set; }
        public IDiscussAddFavouriteGuestsRepository DiscussAddFavouriteGuests { get; private set; }
        public IAddTimeForUserSpeakerRepository AddTimeForUserSpeaker { get; private set; }
        public IGuestTemporaryGroupsRepository GuestTemporaryGroups { get; private set; }
        public IDiscussGuestRemovesRepository DiscussGuestRemoves { get; private set; }
        public IProtocolInquirersListRepository ProtocolInquirersList { get; private set; }
        public ISesjaGoscieRepository SesjeGoscie { get; private set; }
        public IAktywnyPunktUstaw AktywnyPunktUstaw { get; private set; }
        public IDiscussionProfilesRepository DiscussionProfiles { get; private set; }
        public IPobierzNumerPosiedzeniaRepository PobierzNumerPosiedzenia { get; private set; }
        public ISesjeNagraniaRepository SesjeNagrania { get; private set; }
        public IObecnoscCzasRepository ObecnoscCzas { get; private set; }
        public IObecnoscDlaPosiedzeniaRepository ObecnoscDlaPosiedzenia { get; private set; }
        public IZalacznikiTypyRepository ZalacznikiTypy { get; private set; }
        public IKworumSesjeUzytkowniciesRepository KworumSesjeUzytkownicies { get; private set; }
        public IAktywneSesjeRepository AktywneSesje { get; private set; }
        public ISesjeNagraniaLinksRepository SesjeNagraniaLinks { get; private set; }
        public IPlaceholderRepository Placeholder { get; private set; }
        public ISesjePlaceholderRepository SesjePlaceholder { get; private set; }
        public IRadyIpRepository RadyIp { get; private set; }
        public IKlienciNowaRalreRoCssRepository KlienciNowaRalreRoCss { get; private set; }
        public IApiGetMicsUsersRepository ApiGetMicsUsers { get; private set; }
        public IApiGetCamsRepository ApiGetCams { get; private set; }
        public IApiGetMicsRepository ApiGetMics { get; private set; }
        public IApiGetNfcUsersRepository ApiGetNfcUsers { get; private set; }
        public IApiGetCamsUsersRepository ApiGetCamsUsers { get; private set; }
        public IUzytkowniciesRepository Uzytkownicies { get; private set; }
        public IRadyMiejskiesRepository RadyMiejskies { get; private set; }
        public ILudzieTypiesRepository LudzieTypies { get; private set; }
        public ILudzieWTypachesRepository LudzieWTypaches { get; private set; }
        public IUzytkownicySesjeOdczytRepository UzytkownicySesjeOdczyt { get; private set; }
        public IZalogujResultRepository ZalogujResult { get; private set; }
        /// <summary>
        /// These get-only properties can be assigned only during construction, and the constructor
        /// does that. Unlike the private-set properties, no later member of this class could
        /// replace them either.
        /// </summary>
        public IAktualizujHaslaUzytkownikowRepository AktualizujHaslaUzytkownikow { get; }
        public IZalogujPinRepository ZalogujPin { get; }
        public IUzytkownicyZadaniumRepository UzytkownicyZadanium { get; }
        public IUzytkownicyZadaniaTypyRepository UzytkownicyZadaniaTypy { get; }
        public IUzytkownicyZadaniaStatusyRepository UzytkownicyZadaniaStatusy { get; }
        public ILudzieOkregiRepository LudzieOkregi { get; }
        public IUzytkownicyZaproszeniaRepository UzytkownicyZaproszenia { get; }
        public IUzytkownicyUstawieniaRepository UzytkownicyUstawienia { get; }
        public IInterpelacjesRepository Interpelacjes { get; private set; }
        public IInterpelacjeTypiesRepository InterpelacjeTypies { get; private set; }
        public IInterpelacjeOdpowiedzisRepository InterpelacjeOdpowiedzis { get; private set; }
        public IWidokInterpelacjeOdpowiedzisRepository WidokInterpelacjeOdpowiedzis { get; private set; }
        public IInterpelacjeUzytkownicyRepository InterpelacjeUzytkownicy { get; private set; }
        public ILicznikInterpelacjiRepository LicznikInterpelacji { get; private set; }
        public IGlosowaniaTrybiesRepository GlosowaniaTrybies { get; private set; }
        public IGlosowaniaRepository Glosowania { get; private set; }
        public IGlosowaniaGrupiesRepository GlosowaniaGrupies { get; private set; }
        public IGlosowaniaOdpowiedzisRepository GlosowaniaOdpowiedzis { get; private set; }
        public IGetUsersForVotingRepository GetUsersForVoting { get; private set; }
        public IVotingGetNewsRepository VotingGetNews { get; private set; }
        public IVotingGetUsersResultsRepository VotingGetUsersResults { get; private set; }
        public IVotingUserListsRepository VotingUserLists { get; private set; }
        public IVotingStartsRepository VotingStarts { get; private set; }
        public IGlosowaniaOdpowiedziGlosiesRepository GlosowaniaOdpowiedziGlosies { get; private set; }
        /// <summary>
        /// These three interface types lack the Repository suffix. The constructor fills each one
        /// with a class of the same base name plus Repository, so a search by the property type
        /// name alone will not find the concrete class.
        /// </summary>
        public IGlosowaniaZaglosujNew GlosowaniaZaglosujNew { get; private set; }
        public IGlosowaniaPoliczTajne GlosowaniaPoliczTajne { get; private set; }
        public IObecnoscPobierzZGlosowania ObecnoscPobierzZGlosowania { get; private set; }
        public IGlosowaniaWykluczeniaRepository GlosowaniaWykluczenia { get; private set; }
        public IBlockVotingResultsRepository BlockVotingResults { get; private set; }
        public IWidokGlosowaniaSesjeRepository WidokGlosowaniaSesje { get; private set; }
        public IUczestnictwoWGlosowaniachRepository UczestnictwoWGlosowaniach { get; private set; }
        public IMadkomBipRepository MadkomBip { get; private set; }
        public IBiploDzialyRepository BiploDzialy { get; private set; }
        /// <summary>
        /// This is the only property with a public setter, so any code holding a ralreRoRepository
        /// can put another implementation here after construction. All other properties keep the
        /// instance the constructor created.
        /// </summary>
        public IBiploArtykulyRepository BiploArtykuly { get; set; }
        /// <summary>
        /// The five properties from here through KlienciLogo are get-only, so their values are
        /// fixed once construction finishes.
        /// </summary>
        public IReportBugRepository ReportBug { get; }
        public IReportBugTypeRepository ReportBugType { get; }
        public IRalreroChangelogsRepository RalreroChangelogs { get; }
        public IKlienciUstawieniaRepository KlienciUstawienia { get; }
        public IKlienciLogoRepository KlienciLogo { get; }
        public IKameryRepository Kamery { get; private set; }
        public IKameraTypyRepository KameraTypy { get; private set; }
        /// <summary>
        /// KameraPozycjeUzytkownicy is declared before KameraPozycje but created after it in the
        /// constructor. This causes no problem, because neither repository is given the other.
        /// </summary>
        public IKameraPozycjeUzytkownicyRepository KameraPozycjeUzytkownicy { get; private set; }
        public IKameraPozycjeRepository KameraPozycje { get; private set; }

        public IKameryVmixRepository KameryVmix { get; private set; }
        public ITransmisjaUstawieniumRepository TransmisjaUstawienium { get; private set; }
        public IRejestriesRepository Rejestries { get; private set; }
        public IProtokolyRepository Protokoly { get; private set; }

        #endregion Properties

        #region Constructor
        /// <summary>
        /// Takes the context that every repository will share. No null check is made here: the
        /// argument goes unchanged to each repository constructor, so how a null context is handled
        /// depends on those constructors. If any of them throws, the exception leaves this
        /// constructor and no ralreRoRepository is produced, so a caller never receives an object
        /// with some properties unset.
        /// </summary>
        public ralreRoRepository(ralreroContext ralreroContext)
        {
            // Each line creates a fresh repository with new, so no repository object is reused
            // between two ralreRoRepository instances, even when they are built on the same
            // context. Adding a repository means declaring its property above and adding a line in
            // this list; a property left out of this list would stay null.
            Infosamorzads = new InfosamorzadsRepository(ralreroContext);
            Sesjes = new SesjesRepository(ralreroContext);
            SesjeGrupies = new SesjeGrupiesRepository(ralreroContext);
            Ludzies = new LudziesRepository(ralreroContext);
            Repozytoria = new RepozytoriaRepository(ralreroContext);
            Punkties = new PunktiesRepository(ralreroContext);
            Transakcjes = new TransakcjesRepository(ralreroContext);
            Smsies = new SmsiesRepository(ralreroContext);
            WidokKontakties = new WidokKontaktiesRepository(ralreroContext);
            KomunikatyPlikis = new KomunikatyPlikisRepository(ralreroContext);
            EmailTemp = new EmailTempRepository(ralreroContext);
            Emailes = new EmailesRepository(ralreroContext);
            KomunikatyGrupies = new KomunikatyGrupiesRepository(ralreroContext);
            KomunikatyOdczyts = new KomunikatyOdczytsRepository(ralreroContext);
            PunktyZalacznikis = new PunktyZalacznikisRepository(ralreroContext);
            PunktyOdpowiedzialnis = new PunktyOdpowiedzialnisRepository(ralreroContext);
            KomunikatyLudzies = new KomunikatyLudziesRepository(ralreroContext);
            PunktyOpiniujas = new PunktyOpiniujasRepository(ralreroContext);
            PunktyUdostepnioneGlosowania = new PunktyUdostepnioneGlosowaniaRepository(ralreroContext);
            // GetAnnouncementLogsRepository only forwards this context to
            // BaseRepository<GetAnnouncementLogs>, so the property offers just the generic base
            // operations for that model.
            GetAnnouncementLogs = new GetAnnouncementLogsRepository(ralreroContext);
            Logowania = new LogowaniaRepository(ralreroContext);
            DodajSms = new DodajSmsRepository(ralreroContext);
            Komunikaties = new KomunikatiesRepository(ralreroContext);
            PresenceResultWithoutId = new PresenceResultWithoutIdRepository(ralreroContext);
            PresenceResult = new PresenceResultRepository(ralreroContext);
            Uchwalies = new UchwaliesRepository(ralreroContext);
            // The name after new resolves to the class UchwalyNumOdNowaRocznieRepository, because
            // only a type may follow new, even though the property on the left has exactly the
            // same name.
            UchwalyNumOdNowaRocznieRepository = new UchwalyNumOdNowaRocznieRepository(ralreroContext);
            UpdatePassResult = new UpdatePassResultRepository(ralreroContext);
            // These four repositories, like GetAnnouncementLogs and GetUsersForVoting, are thin
            // subclasses of BaseRepository that only forward this context. All of their behaviour
            // comes from the generic base over their own model types.
            GetResolutionNumbers = new GetResolutionNumbersRepository(ralreroContext);
            GetGuest = new GetGuestRepository(ralreroContext);
            GetDiscussionQuestionsVoices = new GetDiscussionQuestionsVoicesRepository(ralreroContext);
            GetDiscussionQuestionsVoicesPublic = new GetDiscussionQuestionsVoicesPublicRepository(ralreroContext);
            DyskusjaTypies = new DyskusjaTypiesRepository(ralreroContext);
            WidokSesjeUczestnicies = new WidokSesjeUczestniciesRepository(ralreroContext);
            Obecnoscs = new ObecnoscsRepository(ralreroContext);
            PresenceCopySessions = new PresenceCopySessionsRepository(ralreroContext);
            QuorumToggles = new QuorumTogglesRepository(ralreroContext);
            KworumAktywnes = new KworumAktywnesRepository(ralreroContext);
            DiscussAsk = new DiscussAskRepository(ralreroContext);
            DiscussEnds = new DiscussEndsRepository(ralreroContext);
            DiscussStarts = new DiscussStartsRepository(ralreroContext);
            DiscussActives = new DiscussActivesRepository(ralreroContext);
            DiscussGiveSpeeches = new DiscussGiveSpeechesRepository(ralreroContext);
            AddTimeForUserSpeaker = new AddTimeForUserSpeakerRepository(ralreroContext);
            DiscussAddFavouriteGuests = new DiscussAddFavouriteGuestsRepository(ralreroContext);
            GuestTemporaryGroups = new GuestTemporaryGroupsRepository(ralreroContext);
            DiscussGuestRemoves = new DiscussGuestRemovesRepository(ralreroContext);
            AktywnePunkties = new AktywnePunktiesRepository(ralreroContext);
            GlosowaniaOdpowiedziGlosies = new GlosowaniaOdpowiedziGlosiesRepository(ralreroContext);
            Protokoly = new ProtokolyRepository(ralreroContext);
            Wypowiedzi = new WypowiedziRepository(ralreroContext);
            ProtocolInquirersList = new ProtocolInquirersListRepository(ralreroContext);
            // The property is spelled SesjeGoscie while its interface and class use SesjaGoscie.
            // Code that refers to the property must use the property's own spelling.
            SesjeGoscie = new SesjaGoscieRepository(ralreroContext);
            // Here the class name matches the property name and has no Repository suffix, and its
            // interface has none either. The right-hand side still binds to the class, because
            // only a type may follow new.
            AktywnyPunktUstaw = new AktywnyPunktUstaw(ralreroContext);
            DiscussionProfiles = new DiscussionProfilesRepository(ralreroContext);
            // The concrete class carries the Repository suffix even though the property's
            // interface, ISesjePrzerwy, does not.
            SesjePrzerwy = new SesjePrzerwyRepository(ralreroContext);
            PobierzNumerPosiedzenia = new PobierzNumerPosiedzeniaRepository(ralreroContext);
            SesjeNagrania = new SesjeNagraniaRepository(ralreroContext);
            ObecnoscCzas = new ObecnoscCzasRepository(ralreroContext);
            ObecnoscDlaPosiedzenia = new ObecnoscDlaPosiedzeniaRepository(ralreroContext);
            ZalacznikiTypy = new ZalacznikiTypyRepository(ralreroContext);
            KworumSesjeUzytkownicies = new KworumSesjeUzytkowniciesRepository(ralreroContext);
            AktywneSesje = new AktywneSesjeRepository(ralreroContext);
            SesjeNagraniaLinks = new SesjeNagraniaLinksRepository(ralreroContext);
            Placeholder = new PlaceholderRepository(ralreroContext);
            SesjePlaceholder = new SesjePlaceholderRepository(ralreroContext);
            RadyIp = new RadyIpRepository(ralreroContext);
            KlienciNowaRalreRoCss = new KlienciNowaRalreRoCssRepository(ralreroContext);
            GlosowaniaTrybies = new GlosowaniaTrybiesRepository(ralreroContext);
            Glosowania = new GlosowaniaRepository(ralreroContext);
            GlosowaniaGrupies = new GlosowaniaGrupiesRepository(ralreroContext);
            GlosowaniaOdpowiedzis = new GlosowaniaOdpowiedzisRepository(ralreroContext);
            // GetUsersForVotingRepository is sealed and adds nothing to
            // BaseRepository<GetUsersForVoting>, so this property exposes only the generic base
            // operations for that model.
            GetUsersForVoting = new GetUsersForVotingRepository(ralreroContext);
            VotingGetNews = new VotingGetNewsRepository(ralreroContext);
            VotingGetUsersResults = new VotingGetUsersResultsRepository(ralreroContext);
            VotingUserLists = new VotingUserListsRepository(ralreroContext);
            VotingStarts = new VotingStartsRepository(ralreroContext);
            // This line and the next two fill properties whose interfaces lack the Repository
            // suffix. Each target class is the interface name without its leading I, plus
            // Repository.
            GlosowaniaZaglosujNew = new GlosowaniaZaglosujNewRepository(ralreroContext);
            GlosowaniaPoliczTajne = new GlosowaniaPoliczTajneRepository(ralreroContext);
            ObecnoscPobierzZGlosowania = new ObecnoscPobierzZGlosowaniaRepository(ralreroContext);
            GlosowaniaWykluczenia = new GlosowaniaWykluczeniaRepository(ralreroContext);
            BlockVotingResults = new BlockVotingResultsRepository(ralreroContext);
            WidokGlosowaniaSesje = new WidokGlosowaniaSesjeRepository(ralreroContext);
            UczestnictwoWGlosowaniach = new UczestnictwoWGlosowaniachRepository(ralreroContext);
            ApiGetMics = new ApiGetMicsRepository(ralreroContext);
            ApiGetMicsUsers = new ApiGetMicsUsersRepository(ralreroContext);
            ApiGetCams = new ApiGetCamsRepository(ralreroContext);
            ApiGetNfcUsers = new ApiGetNfcUsersRepository(ralreroContext);
            ApiGetCamsUsers = new ApiGetCamsUsersRepository(ralreroContext);
            Uzytkownicies = new UzytkowniciesRepository(ralreroContext);
            RadyMiejskies = new RadyMiejskiesRepository(ralreroContext);
            RadyKadencjes = new RadyKadencjesRepository(ralreroContext);
            LudzieTypies = new LudzieTypiesRepository(ralreroContext);
            LudzieWTypaches = new LudzieWTypachesRepository(ralreroContext);
            UzytkownicySesjeOdczyt = new UzytkownicySesjeOdczytRepository(ralreroContext);
            GrupyBlokada = new GrupyBlokadaRepository(ralreroContext);
            ZalogujResult = new ZalogujResultRepository(ralreroContext);
            // From here through UzytkownicyUstawienia the targets are get-only properties, which
            // C# lets only a constructor or an initializer assign. These lines are therefore the
            // one and only assignment those properties ever get.
            AktualizujHaslaUzytkownikow = new AktualizujHaslaUzytkownikowRepository(ralreroContext);
            ZalogujPin = new ZalogujPinRepository(ralreroContext);
            UzytkownicyZadanium = new UzytkownicyZadaniumRepository(ralreroContext);
            UzytkownicyZadaniaTypy = new UzytkownicyZadaniaTypyRepository(ralreroContext);
            UzytkownicyZadaniaStatusy = new UzytkownicyZadaniaStatusyRepository(ralreroContext);
            LudzieOkregi = new LudzieOkregiRepository(ralreroContext);
            UzytkownicyZaproszenia = new UzytkownicyZaproszeniaRepository(ralreroContext);
            UzytkownicyUstawienia = new UzytkownicyUstawieniaRepository(ralreroContext);
            Interpelacjes = new InterpelacjesRepository(ralreroContext);
            InterpelacjeTypies = new InterpelacjeTypiesRepository(ralreroContext);
            InterpelacjeOdpowiedzis = new InterpelacjeOdpowiedzisRepository(ralreroContext);
            WidokInterpelacjeOdpowiedzis = new WidokInterpelacjeOdpowiedzisRepository(ralreroContext);
            InterpelacjeUzytkownicy = new InterpelacjeUzytkownicyRepository(ralreroContext);
            LicznikInterpelacji = new LicznikInterpelacjiRepository(ralreroContext);
            MadkomBip = new MadkomBipRepository(ralreroContext);
            BiploDzialy = new BiploDzialyRepository(ralreroContext);
            // BiploArtykuly is set here like the others, but its public setter means outside code
            // may later replace this instance. Code reading the property should not assume it
            // still holds the object created on this line.
            BiploArtykuly = new BiploArtykulyRepository(ralreroContext);
            // ReportBug through KlienciLogo are get-only, so these five assignments are final.
            ReportBug = new ReportBugRepository(ralreroContext);
            ReportBugType = new ReportBugTypeRepository(ralreroContext);
            RalreroChangelogs = new RalreroChangelogsRepository(ralreroContext);
            KlienciUstawienia = new KlienciUstawieniaRepository(ralreroContext);
            KlienciLogo = new KlienciLogoRepository(ralreroContext);
            Kamery = new KameryRepository(ralreroContext);
            KameraTypy = new KameraTypyRepository(ralreroContext);
            // KameraPozycje is created before KameraPozycjeUzytkownicy, the reverse of their
            // declaration order. The order is free to change, because each constructor receives
            // only the shared context.
            KameraPozycje = new KameraPozycjeRepository(ralreroContext);
            KameraPozycjeUzytkownicy = new KameraPozycjeUzytkownicyRepository(ralreroContext);
            KameryVmix = new KameryVmixRepository(ralreroContext);
            TransmisjaUstawienium = new TransmisjaUstawieniumRepository(ralreroContext);
            // This is the last assignment. After it, every declared property holds a repository
            // built on the same context, and the only one that can still be changed from outside
            // the constructor is BiploArtykuly, through its public setter.
            Rejestries = new RejestriesRepository(ralreroContext);
        }
        #endregion Constructor
    }
}
