/*
 * Gathers the data layer's repositories behind one interface, so a consumer holding an
 * IeSesjaRepository reaches each of them through a named property instead of receiving every
 * repository separately. All members are get-only properties and none is a method, so the
 * interface defines no call order and no save or commit step of its own. Property types resolve
 * from two namespaces: the file's own Repositories.Interfaces namespace and
 * ralrero.data.Services.Interfaces, which this using directive imports. The comment headers and
 * #region blocks only group members for readers and editors and have no effect on the compiled
 * interface.
 */
using ralrero.data.Services.Interfaces;
namespace ralrero.data.Repositories.Interfaces;

public interface IeSesjaRepository
{
    /// <summary>
    /// Each property has only a getter, so code typed against this interface can read a repository
    /// but never replace it; whether a property hands back the same instance on every read is
    /// decided by the implementing class.
    /// </summary>
    IUzytkowniciesRepository Uzytkownicies { get; }

    ILudzieTypiesRepository LudzieTypies { get; }

    IWidokKontaktiesRepository WidokKontakties { get; }

    ILudziesRepository Ludzies { get; }

    ILudzieWTypachesRepository LudzieWTypaches { get; }

    IUpdatePassResultRepository UpdatePassResult { get; }

    IRadyMiejskiesRepository RadyMiejskies { get; }

    IRadyKadencjesRepository RadyKadencjes { get; }

    IPresenceResultWithoutIdRepository PresenceResultWithoutId { get; }

    ILogowaniaRepository Logowania { get; }

    IPresenceResultRepository PresenceResult { get; }

    IGuestTemporaryGroupsRepository GuestTemporaryGroups { get; }

    IDiscussGuestRemovesRepository DiscussGuestRemoves { get; }

    IUzytkownicySesjeOdczytRepository UzytkownicySesjeOdczyt { get; }

    IGrupyBlokadaRepository GrupyBlokada { get; }

    IZalogujResultRepository ZalogujResult { get; }

    ILudzieOkregiRepository LudzieOkregi { get; }

    IAktualizujHaslaUzytkownikowRepository AktualizujHaslaUzytkownikow { get; }

    IZalogujPinRepository ZalogujPin { get; }

    IUzytkownicyZadaniumRepository UzytkownicyZadanium { get; }

    IUzytkownicyZadaniaTypyRepository UzytkownicyZadaniaTypy { get; }

    IUzytkownicyZadaniaStatusyRepository UzytkownicyZadaniaStatusy { get; }

    IUzytkownicyZaproszeniaRepository UzytkownicyZaproszenia { get; }

    IUzytkownicyUstawieniaRepository UzytkownicyUstawienia { get; }

    IApiGetMicsRepository ApiGetMics { get; }

    IApiGetMicsUsersRepository ApiGetMicsUsers { get; }

    IApiGetCamsRepository ApiGetCams { get; }
    
    IApiGetNfcUsersRepository ApiGetNfcUsers { get; }

    IApiGetCamsUsersRepository ApiGetCamsUsers { get; }

    IInterpelacjesRepository Interpelacjes { get; }

    IInterpelacjeTypiesRepository InterpelacjeTypies { get; }

    IInterpelacjeOdpowiedzisRepository InterpelacjeOdpowiedzis { get; }

    IWidokInterpelacjeOdpowiedzisRepository WidokInterpelacjeOdpowiedzis { get; }

    IInterpelacjeUzytkownicyRepository InterpelacjeUzytkownicy { get; }

    ILicznikInterpelacjiRepository LicznikInterpelacji { get; }

    IInfosamorzadsRepository Infosamorzads { get; }

    IKomunikatiesRepository Komunikaties { get; }

    IKomunikatyGrupiesRepository KomunikatyGrupies { get; }

    IKomunikatyLudziesRepository KomunikatyLudzies { get; }

    IKomunikatyOdczytsRepository KomunikatyOdczyts { get; }

    IKomunikatyPlikisRepository KomunikatyPlikis { get; }

    IGetAnnouncementLogsRepository GetAnnouncementLogs { get; }

    //Maile i SMS

    IDodajSmsRepository DodajSms { get; }

    IEmailTempRepository EmailTemp { get; }

    IEmailesRepository Emailes { get; }

    ISmsiesRepository Smsies { get; }

    //Dyskusja

    IDyskusjaTypiesRepository DyskusjaTypies { get; }

    IGetGuestRepository GetGuest { get; }

    IGetDiscussionQuestionsVoicesRepository GetDiscussionQuestionsVoices { get; }

    IGetDiscussionQuestionsVoicesPublicRepository GetDiscussionQuestionsVoicesPublic { get; }

    IDiscussAskRepository DiscussAsk { get; }

    IDiscussEndsRepository DiscussEnds { get; }

    IDiscussStartsRepository DiscussStarts { get; }

    IDiscussActivesRepository DiscussActives { get; }

    IDiscussGiveSpeechesRepository DiscussGiveSpeeches { get; }

    IDiscussAddFavouriteGuestsRepository DiscussAddFavouriteGuests { get; }

    IAddTimeForUserSpeakerRepository AddTimeForUserSpeaker { get; }

    IDiscussionProfilesRepository DiscussionProfiles { get; }

    //Obecności

    IObecnoscsRepository Obecnoscs { get; }

    IKworumAktywnesRepository KworumAktywnes { get; }

    IWidokSesjeUczestniciesRepository WidokSesjeUczestnicies { get; }

    IPresenceCopySessionsRepository PresenceCopySessions { get; }

    IQuorumTogglesRepository QuorumToggles { get; }

    IObecnoscCzasRepository ObecnoscCzas { get; }

    IObecnoscDlaPosiedzeniaRepository ObecnoscDlaPosiedzenia { get; }

    ISesjesRepository Sesjes { get; }

    ISesjeGrupiesRepository SesjeGrupies { get; }

    IPunktiesRepository Punkties { get; }

    IPunktyZalacznikisRepository PunktyZalacznikis { get; }

    IPunktyOdpowiedzialnisRepository PunktyOdpowiedzialnis { get; }

    IPunktyOpiniujasRepository PunktyOpiniujas { get; }

    /// <summary>
    /// The property name AktywnePunkties does not match its type name IAktywnePunktyRepository, so
    /// a text search for one spelling will not find the other.
    /// </summary>
    IAktywnePunktyRepository AktywnePunkties { get; }

    IPunktyUdostepnioneGlosowaniaRepository PunktyUdostepnioneGlosowania { get; }

    IWypowiedziRepository Wypowiedzi { get; }

    // Porządek posiedzenia

    IProtocolInquirersListRepository ProtocolInquirersList { get; }

    /// <summary>
    /// The qualified name picks the type from ralrero.data.Services.Interfaces. Keep the qualifier
    /// if another imported namespace declares the same name.
    /// </summary>
    Services.Interfaces.ISesjaGoscieRepository SesjeGoscie { get; }

    /// <summary>
    /// This member and the others whose type names lack the Repository suffix are used as they
    /// stand; code that filters members by that suffix would skip them.
    /// </summary>
    IAktywnyPunktUstaw AktywnyPunktUstaw { get; }

    ISesjePrzerwy SesjePrzerwy { get; }

    ISesjeNagraniaRepository SesjeNagrania { get; }

    IPobierzNumerPosiedzeniaRepository PobierzNumerPosiedzenia { get; }

    IZalacznikiTypyRepository ZalacznikiTypy { get; }

    IAktywneSesjeRepository AktywneSesje { get; }

    IKworumSesjeUzytkowniciesRepository KworumSesjeUzytkownicies { get; }

    ISesjeNagraniaLinksRepository SesjeNagraniaLinks { get; }

    IPlaceholderRepository Placeholder { get; }

    ISesjePlaceholderRepository SesjePlaceholder { get; }

    //Głosowania

    ITransakcjesRepository Transakcjes { get; }

    IUchwaliesRepository Uchwalies { get; }

    /// <summary>
    /// The property name keeps the Repository suffix, so callers write the accessor as
    /// UchwalyNumOdNowaRocznieRepository rather than following the pattern of its neighbours.
    /// </summary>
    IUchwalyNumOdNowaRocznieRepository UchwalyNumOdNowaRocznieRepository { get; }

    IRepozytoriaRepository Repozytoria { get; }

    IGetResolutionNumbersRepository GetResolutionNumbers { get; }

    IGlosowaniaTrybiesRepository GlosowaniaTrybies { get; }

    IGlosowaniaRepository Glosowania { get; }

    IGlosowaniaGrupiesRepository GlosowaniaGrupies { get; }

    IGlosowaniaOdpowiedzisRepository GlosowaniaOdpowiedzis { get; }

    IGetUsersForVotingRepository GetUsersForVoting { get; }

    IVotingGetNewsRepository VotingGetNews { get; }

    IVotingGetUsersResultsRepository VotingGetUsersResults { get; }

    IVotingUserListsRepository VotingUserLists { get; }

    IVotingStartsRepository VotingStarts { get; }

    IGlosowaniaOdpowiedziGlosiesRepository GlosowaniaOdpowiedziGlosies { get; }

    /// <summary>
    /// This property and the two after it have types without the Repository suffix, and their
    /// property names repeat the type name minus the leading I.
    /// </summary>
    IGlosowaniaZaglosujNew GlosowaniaZaglosujNew { get; }

    IGlosowaniaPoliczTajne GlosowaniaPoliczTajne { get; }

    IObecnoscPobierzZGlosowania ObecnoscPobierzZGlosowania { get; }

    IGlosowaniaWykluczeniaRepository GlosowaniaWykluczenia { get; }

    IBlockVotingResultsRepository BlockVotingResults { get; }

    IWidokGlosowaniaSesjeRepository WidokGlosowaniaSesje { get; }

    IUczestnictwoWGlosowaniachRepository UczestnictwoWGlosowaniach { get; }

    IProtokolyRepository Protokoly { get; }

    //Bip
    IBiploArtykulyRepository BiploArtykuly { get; }

    IBiploDzialyRepository BiploDzialy { get; }

    IMadkomBipRepository MadkomBip { get; }
    /// <summary>
    /// ReportBug follows the Bip group with no header of its own, so the preceding comment does not
    /// mark where a group ends.
    /// </summary>
    IReportBugRepository ReportBug { get; }

    IReportBugTypeRepository ReportBugType { get; }

    IRalreroChangelogsRepository RalreroChangelogs { get; }

    #region KlienciUstawieniaSettings
    /// <summary>
    /// These four members sit in a #region that only folds them in editors; moving a member in or
    /// out of it changes nothing for implementers.
    /// </summary>
    IKlienciUstawieniaRepository KlienciUstawienia { get; }
    IKlienciLogoRepository KlienciLogo { get; }
    IRadyIpRepository RadyIp { get; }
    IKlienciNowaRalreRoCssRepository KlienciNowaRalreRoCss { get; }
    #endregion

    #region Kamery

    /// <summary>
    /// The Kamery region holds four camera members, and the Vmix region below holds one more camera
    /// repository, KameryVmix.
    /// </summary>
    IKameryRepository Kamery { get; }

    IKameraTypyRepository KameraTypy { get; }

    IKameraPozycjeUzytkownicyRepository KameraPozycjeUzytkownicy { get; }

    IKameraPozycjeRepository KameraPozycje { get; }

    #endregion

    #region Vmix

    IKameryVmixRepository KameryVmix { get; }

    #endregion

    #region Transmisja

    ITransmisjaUstawieniumRepository TransmisjaUstawienium { get; }

    #endregion

    #region Rejestry

    /// <summary>
    /// Rejestries is the only member of this region and the last property, so new repositories
    /// added below it fall outside every region.
    /// </summary>
    IRejestriesRepository Rejestries { get; }

    #endregion
}
