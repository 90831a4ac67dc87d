/*
 * Builds agenda views with one AgendaDTO for every point of a session, or for a single point. Both
 * public methods first check access and throw BadRequestException when the caller may not see the
 * data. They then load the related rows for the whole session or point up front: shared voting
 * entries, voting summaries, attachments, statements, exported votings and assigned people. The
 * DTOs are then assembled in memory. ProjektUchwaly adds the linked draft only for callers with
 * certain permissions or active membership in the draft's bodies, and GetAttachmentsToRaport
 * supplies files keyed by point id.
 */
using AutoMapper;
using AutoMapper.QueryableExtensions;
using ralrero.data.DTOs;
using ralrero.data.DTOs.FilterPageSortDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.GroupDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.VotingDTO;
using ralrero.data.Helpers.Enums;
using ralrero.data.Helpers.Extensions;
using ralrero.data.Models;
using ralrero.data.Models.SimplifiedDtos;
using ralrero.data.Repositories;
using ralrero.data.Services.Interfaces;
using Microsoft.AspNetCore.Http;
using Microsoft.EntityFrameworkCore;
using System.Transactions;
using ralrero.common.Enums;
using ralrero.common.Exceptions;

namespace ralrero.data.Services
{
    public sealed class AgendasService : BaseService, IAgendasService
    {
        /// <returns>Zwraca listę wszystkich szczegółowych Agend, które są aktualnie aktywne</returns>
        public async Task<List<AgendaDTO>> GetEverySessionsAgenda(int sessionId, UserDTO currentUser, bool publicInfo = false)
        {
            // The session must exist, because the gate below reads sesja.Rodzaj at once. The CKM
            // gate applies only to non-public requests for confidential sessions; public requests
            // skip it.
            SessionDTO sesja = await _unitOfWork.SesjaRepo.GetById(sessionId).ProjectTo<SessionDTO>(_mapperDTO.ConfigurationProvider).SingleOrDefaultAsync();

            // info publiczne i sesja poufna to nie odwołuj się tutaj
            if ((!publicInfo && sesja.Rodzaj == SessionType.Confidential))
            {
                // czy to CKM?
                bool jestCKM = currentUser?.JestCKM == true || currentUser.Uprawnienia.Any(q => q == ModulPrzegladarkiPolicy.Uprawnienie.Ckm.OstatnieLiczbyPoKropce());
                // czy to drugie ręce CKM
                IQueryable<VLudziOFunkcjeWGremiach> aktywneCKM = _unitOfWork
                    .VLudziOFunkcjeWGremiachRepo.GetByParametric(localQuery: q => q.Aktywne == true && q.FunkcjaSkrotNazwa == "CKM");
                // A caller also counts as CKM when registered as a substitute
                // (LudzieOsobaZastepstwo) of anyone holding an active CKM function. The
                // substitutes' OsobaIdFk values are flattened into one list and compared with the
                // caller's OsobaId. This query runs even when jestCKM is already true.
                foreach (int? zast in await aktywneCKM.Select(q => q.Oso.LudzieOsoba.SelectMany(d => d.LudzieOsobaZastepstwo)).Where(q => q.Any()).SelectMany(q => q.Select(w => w.OsobaIdFk)).ToListAsync())
                {
                    // Stops at the first matching substitute, since one match is enough to grant
                    // access.
                    if (zast == currentUser.OsobaId)
                    {
                        jestCKM = true;
                        break;
                    }
                }
                // Reached when neither the JestCKM flag, the Ckm permission nor substitution
                // applies.
                if (!jestCKM)
                    throw new BadRequestException("Tylko członkowie CKM mogą zobaczyć sesję poufną");
            }

            // Points with any IsOrdered value come first, then by KolejnoscPunktu with null
            // treated as int.MaxValue, then by IdPunktu. Example: A(IsOrdered true, order 2),
            // B(IsOrdered null, order 1), C(IsOrdered false, order null) yields A, C, B.
            var punkty = await _unitOfWork.PunktyRepo
                .GetByParametric(q => q.SesjaIdFk == sessionId)
                .OrderByDescending(q => q.IsOrdered.HasValue)
                .ThenBy(q => q.KolejnoscPunktu ?? int.MaxValue)
                .ThenBy(q => q.IdPunktu)
                .ToListAsync();
            
            // A null PunktIdFk is compared as 0. The in-memory id list becomes the Contains
            // parameter, and the loop later splits the result per point.
            var punktyUdostepnione = await _unitOfWork.PunktyUdostepnioneGlosowaniaRepo.GetByParametric(q => punkty.Select(w => w.IdPunktu).Contains(q.PunktIdFk ?? 0)).ToListAsync();

            // Summaries are only looked up for points whose RodzajGlosowania text equals the
            // display name of Electronic or MixedOnline. All other points get a null
            // Ekoglosowanie.
            var punktyIdSgl = punkty.Where(q => q.RodzajGlosowania == VotingType.Electronic.GetDisplayName() || q.RodzajGlosowania == VotingType.MixedOnline.GetDisplayName()).Select(q => q.IdPunktu).ToList();
            var sessionPointVotingBasicDTOs = await _unitOfWork.GlosowaniePodsumowanieRepo.GetByParametric(q => q.SesjaIdFk == sessionId && punktyIdSgl.Contains(q.PunktIdFk)).ProjectTo<SessionPointVotingBasicDTO>(_mapperDTO.ConfigurationProvider).ToListAsync();
            
            // The dictionary has a key for every id passed in, so attachments[punkt.IdPunktu] in
            // the loop always finds an entry, possibly an empty list.
            var attachments = await GetAttachmentsToRaport(punkty.Select(q => q.IdPunktu).ToList(), sessionId);
            // Only accepted statements (CzyPrzyjeta true) are kept, sorted by NumerNaLiscie. The
            // loop filters this list per point.
            var punktyWypowiedzi = await _unitOfWork.WypowiedziRepo.GetByParametric(q => q.SesjaIdFk == sessionId).Where(q => q.CzyPrzyjeta == true).OrderBy(q => q.NumerNaLiscie).ToListAsync();
            // Exported votings for the whole session. The loop uses the Votes of the first one per
            // point, or null when there is none.
            var eksportGlosowan = await _unitOfWork.ProcedowanieRepo.GetByParametric(localQuery: q => q.SesjaIdFk == sessionId)
                .AndIf(q => q.RodzajGlosowania == VotingType.OnSite.GetDisplayName(), q => q.WynikGlosowaniaImienne)
                .ProjectTo<ExportedVotingsDTO>(_mapperDTO.ConfigurationProvider)
                .ToListAsync();
            // People opining on and responsible for the session's points, loaded once here and
            // split per point in the loop.
            var ludzieTypyPunkty = await _unitOfWork.VLudziTypyPunktyOpiniujaComputedRepo.GetByParametric(q => q.SesjaIdFk == sessionId).ToListAsync();
            var ludzieTypyPunktyOdp = await _unitOfWork.VLudziTypyPunktyOdpowiedzialniComputedRepo.GetByParametric(q => q.SesjaIdFk == sessionId).ToListAsync();
            

            var agendy = new List<AgendaDTO>();

            // The agenda list keeps the order of the point query above.
            foreach (var punkt in punkty)
            {
                // The point type is read with a separate query for each point that has TypPunktu
                // set.
                var typPunktu = punkt.TypPunktu != null ? await _unitOfWork.TypyPunktuRepo.GetById(punkt.TypPunktu ?? 0).SingleOrDefaultAsync() : null;

                // sclShortRepo is !publicInfo. Non-public requests therefore fetch the draft
                // without the caller's OsobaId, and public requests include it.
                AgendaDTO projektUchwaly = await ProjektUchwaly(punkt.IdPunktu, currentUser, !publicInfo);

                // Ekoglosowanie uses SingleOrDefault, so two summaries for one point in this
                // session would throw. WypowiedziUczestnikow stays null unless CzyWypowiedzi is
                // true, and is otherwise a lazy filter over the loaded list.
                agendy.Add(new AgendaDTO()
                {
                    Sesja = sesja,
                    IdPunktu = punkt.IdPunktu,
                    IdPunktuJawne = punkt.IdPunktuJawne,
                    NrPorzadkowy = punkt.NrPorzadkowy,
                    TrescPorzadku = punkt.TrescPorzadku,
                    LinkDoMaterialow = punkt.LinkDoMaterialow,
                    Anulowane = punkt.Anulowane,
                    Przyjete = punkt.Przyjete,
                    TypPunktu = typPunktu == null ? null : _mapperDTO.Map<TypyPunktuDTO>(typPunktu),
                    Ekoglosowanie = sessionPointVotingBasicDTOs.SingleOrDefault(q => q.SessionId == sesja.IdSesji && q.SessionPointId == punkt.IdPunktu),
                    Zalaczniki = attachments[punkt.IdPunktu],
                    CzyWypowiedzi = punkt.CzyWypowiedzi,
                    CzyGlosowanieImienne = punkt.GlosowanieImienne ?? false,
                    WypowiedziUczestnikow = (punkt.CzyWypowiedzi ?? false) ? punktyWypowiedzi.Where(q => q.PunktIdFk == punkt.IdPunktu) : null,
                    KolejkaNaPunkcieSesji = await WyborOsobKolejki(sessionId, punkt.IdPunktu),
                    WynikGlosowaniaImienne = eksportGlosowan.FirstOrDefault(q => q.PointId == punkt.IdPunktu)?.Votes,
                    Procedowane = punkt.Procedowane ?? false,
                    LudziePrzypisaniDoPunktow = new LudnzieTypyPunktyDTO()
                    {
                        Opiniujacy = ludzieTypyPunkty.Where(q => q.PunktIdFk == punkt.IdPunktu).ToList(),
                        Odpowiedzialny = ludzieTypyPunktyOdp.Where(q => q.PunktIdFk == punkt.IdPunktu).ToList()
                    },
                    ProjektUchwaly = projektUchwaly,
                    PunktyUdostepnioneGlosowania = punktyUdostepnione.Where(q => q.PunktIdFk == punkt.IdPunktu).ToList()
                });
            }

            // An empty list results when the session has no points.
            return agendy;
        }

        /// <summary>
        /// Builds the AgendaDTO of one point. It also fills CzyJawny, which GetEverySessionsAgenda
        /// does not set.
        /// </summary>
        public async Task<AgendaDTO> GetOneAgenda(int pointId, UserDTO currentUser, bool publicInfo = false)
        {
            // SingleAsync throws when pointId does not exist.
            var punkt = await _unitOfWork.PunktyRepo.GetById(pointId).SingleAsync();

            // Active members of the point's Gremium. The query only runs through the Any inside
            // the check below.
            IQueryable<VLudziOFunkcjeWGremiach> aktywni = _unitOfWork
                    .VLudziOFunkcjeWGremiachRepo
                    .GetByParametric(localQuery: q => q.SzczegolyGremiumId == punkt.Gremium && q.Aktywne == true);

            // For a point with a Gremium, the caller needs a SegSA or SegT permission and also
            // active membership in that body; lacking either throws. Points without a Gremium skip
            // this check.
            if (punkt.Gremium != null)
                // nie nadajemy uprawnień z główego zakresu panel czy można jako całe CKM czy jako członek dotyczającego gremium
                if (!(currentUser.Uprawnienia.Any(q => q == ModulPrzegladarkiPolicy.Uprawnienie.SegSA.OstatnieLiczbyPoKropce())
                || currentUser.Uprawnienia.Any(q => q == ModulPrzegladarkiPolicy.Uprawnienie.SegT.OstatnieLiczbyPoKropce()))
                || !aktywni.Any(q => currentUser.OsobaId == q.OsobaIdFkAlias))
                    throw new BadRequestException("Brak uprawnień do dostępu do zasobów");

            // The second check applies to non-public requests or non-public points unless the
            // caller holds SegT or Ckm. The caller must then be the initiator, the initiator's
            // deputy, or a listed opining or responsible person or their substitute. A caller with
            // no permissions falls under it, because All is true on an empty list.
            if ((!publicInfo || punkt.CzyJawny == false) && currentUser.Uprawnienia.All(q => q != ModulPrzegladarkiPolicy.Uprawnienie.SegT.OstatnieLiczbyPoKropce() && q != ModulPrzegladarkiPolicy.Uprawnienie.Ckm.OstatnieLiczbyPoKropce()))
            {
                // ani inicjator ani opiniodawca ani odpowiedzialny 
                if (!(punkt.InicjatorIdFk == currentUser.OsobaId
                    || punkt.InicjatorZastepcaIdFk == currentUser.OsobaId
                    || punkt.Opiniujacy.Any(q => q.IdOsobyIdFk == currentUser.OsobaId || q.IdZastepstwaIdFk == currentUser.OsobaId)
                    || punkt.Odpowiedzialni.Any(q => q.IdOsobyIdFk == currentUser.OsobaId || q.IdZastepstwaIdFk == currentUser.OsobaId)))
                    throw new BadRequestException("Brak uprawnień do dostępu do zasobów");
            }

            var punktyUdostepnione = await _unitOfWork.PunktyUdostepnioneGlosowaniaRepo.GetByParametric(q => q.PunktIdFk == pointId).ToListAsync();

            // Summaries are filtered by point only. The first one whose SessionPointId matches
            // becomes Ekoglosowanie.
            var votings = await _unitOfWork.GlosowaniePodsumowanieRepo.GetByParametric(q => q.PunktIdFk == pointId).ProjectTo<SessionPointVotingBasicDTO>(_mapperDTO.ConfigurationProvider).ToListAsync();
            // Attachments are taken from the point's shared voting entries whose IdPlikuIdFk
            // matches an existing file. Each is named by that file's first original name. This
            // query runs synchronously and yields SimplifiedAttachmentDTO rather than the
            // AttachmentDTO lists of the session listing.
            var attachments = _unitOfWork.PunktyUdostepnioneGlosowaniaRepo.GetByParametric(q => q.PunktIdFk == pointId, q =>
                _unitOfWork.PlikiRepo.GetAll().Any(w => q.IdPlikuIdFk == w.IdPliku)).Select(
                q => new SimplifiedAttachmentDTO() { Id = q.IdPlikuIdFk, Name = (_unitOfWork.PlikiRepo.GetById(q.IdPlikuIdFk ?? default).Select(q => q.PlikiOryginal.FirstOrDefault().NazwaOrginalna).FirstOrDefault()) }).ToList();
            // All statements of the point are returned, without the CzyPrzyjeta filter or ordering
            // used by GetEverySessionsAgenda.
            var wypowiedzi = await _unitOfWork.WypowiedziRepo.GetByParametric(q => q.PunktIdFk == pointId).ToListAsync();
            var eksportgGłosowan = await _unitOfWork.ProcedowanieRepo.GetByParametric(localQuery: q => q.PunktIdFk == pointId)
                .AndIf(q => q.RodzajGlosowania == VotingType.OnSite.GetDisplayName(), q => q.WynikGlosowaniaImienne)
                .ProjectTo<ExportedVotingsDTO>(_mapperDTO.ConfigurationProvider)
                .ToListAsync();
            var ludzieTypyPunkty = await _unitOfWork.VLudziTypyPunktyOpiniujaComputedRepo.GetByParametric(q => q.PunktIdFk == punkt.IdPunktu).ToListAsync();
            var ludzieTypyPunktyOdp = await _unitOfWork.VLudziTypyPunktyOdpowiedzialniComputedRepo.GetByParametric(q => q.PunktIdFk == punkt.IdPunktu).ToListAsync();

            var typPunktu = punkt.TypPunktu != null ? await _unitOfWork.TypyPunktuRepo.GetById(punkt.TypPunktu ?? 0).SingleOrDefaultAsync() : null;
            // Single throws when the point's session is not found; a null SesjaIdFk is looked up
            // as 0.
            var sesja = _unitOfWork.SesjaRepo.GetById(punkt.SesjaIdFk ?? default).ProjectTo<SessionDTO>(_mapperDTO.ConfigurationProvider).Single();

            // sclShortRepo keeps its default false, so the draft is looked up with the caller's
            // OsobaId.
            AgendaDTO projektUchwaly = await ProjektUchwaly(punkt.IdPunktu, currentUser);

            return new AgendaDTO()
            {
                Sesja = sesja,
                IdPunktu = punkt.IdPunktu,
                IdPunktuJawne = punkt.IdPunktuJawne,
                NrPorzadkowy = punkt.NrPorzadkowy,
                TrescPorzadku = punkt.TrescPorzadku,
                LinkDoMaterialow = punkt.LinkDoMaterialow,
                TypPunktu = typPunktu == null ? null : _mapperDTO.Map<TypyPunktuDTO>(typPunktu),
                CzyJawny = punkt?.CzyJawny ?? false,
                Ekoglosowanie = votings.Where(q => q.SessionPointId == pointId).FirstOrDefault(),
                Zalaczniki = attachments,
                CzyWypowiedzi = punkt.CzyWypowiedzi,
                CzyGlosowanieImienne = punkt.GlosowanieImienne ?? false,
                WypowiedziUczestnikow = wypowiedzi,
                KolejkaNaPunkcieSesji = await WyborOsobKolejki(punkt.SesjaIdFk ?? default, punkt.IdPunktu),
                WynikGlosowaniaImienne = eksportgGłosowan.FirstOrDefault(q => q.PointId == punkt.IdPunktu)?.Votes,
                Procedowane = punkt.Procedowane ?? false,
                LudziePrzypisaniDoPunktow = new LudnzieTypyPunktyDTO()
                {
                    Opiniujacy = ludzieTypyPunkty.Where(q => q.PunktIdFk == punkt.IdPunktu).ToList(),
                    Odpowiedzialny = ludzieTypyPunktyOdp.Where(q => q.PunktIdFk == punkt.IdPunktu).ToList()
                },
                ProjektUchwaly = projektUchwaly,
                PunktyUdostepnioneGlosowania = punktyUdostepnione.Where(q => q.PunktIdFk == pointId).ToList()
            };
        }


        /// <summary>
        /// Returns the AgendaDTO of the ProjektUchwaly linked to a point, or null when there is
        /// none or access is not granted. The caller's OsobaId is passed to
        /// AgendaWyszukajDlaPanelRepo unless sclShortRepo is true.
        /// </summary>
        private async Task<AgendaDTO> ProjektUchwaly(int? pointId, UserDTO? currentUser, bool sclShortRepo = false)
        {
            // Keeps the point's shared voting entries whose current state row (Aktualny true) has
            // IdStanuFk below 5.
            var puGInner = await _unitOfWork.PunktyUdostepnioneGlosowaniaRepo.GetByParametric(q => pointId == (q.PunktIdFk ?? default) && q.PunktyUdostepnioneGlosowaniaStan.SingleOrDefault(w => w.Aktualny == true).IdStanuFk < 5).ToListAsync();
            // Without such entries, or without a user, nothing is returned.
            if (puGInner.Any() && currentUser != null)
            {
                // projekt uchwały (szczegółowego punktu)
                ICollection<int> gremiumszczegolyId = await _unitOfWork.PunktyUdostepnioneGlosowaniaRepo.GetByParametric(q => q.PunktIdFk == pointId)
                        .SelectMany(r => r.SzczegolyGremium)
                        .Select(e => e.SzczegolyGremiumIdFk ?? default)
                        .ToListAsync();

                // Body ids are gathered from every shared entry of the point, not only the
                // state-filtered ones, and null ids become 0. Only active members of those bodies
                // count.
                IQueryable<VLudziOFunkcjeWGremiach> aktywni = _unitOfWork.VLudziOFunkcjeWGremiachRepo
                            .GetByParametric(localQuery: q => q.Aktywne == true && q.SzczegolyGremiumId != null && gremiumszczegolyId.Contains(q.SzczegolyGremiumId ?? default));

                // Access comes from an AnPR, SegA or Kp permission or from active membership in
                // one of those bodies. Otherwise the method falls through to null.
                if (currentUser.Uprawnienia.Contains(ModulPrzegladarkiPolicy.Uprawnienie.AnPR.OstatnieLiczbyPoKropce()) 
                    || currentUser.Uprawnienia.Contains(ModulPrzegladarkiPolicy.Uprawnienie.SegA.OstatnieLiczbyPoKropce()) 
                    || currentUser.Uprawnienia.Contains(ModulPrzegladarkiPolicy.Uprawnienie.Kp.OstatnieLiczbyPoKropce())
                    || aktywni.Any(q => currentUser.OsobaId == q.OsobaIdFkAlias))
                {
                    // The session id is taken from the first filtered entry. SingleOrDefaultAsync
                    // gives null when the repository finds no row.
                    if (!sclShortRepo)
                        return await _unitOfWork.AgendaWyszukajDlaPanelRepo.GetById(puGInner.First().SesjaIdFk ?? default, pointId ?? default, currentUser.OsobaId).ProjectTo<AgendaDTO>(_mapperDTO.ConfigurationProvider).SingleOrDefaultAsync();
                    else
                        return await _unitOfWork.AgendaWyszukajDlaPanelRepo.GetById(puGInner.First().SesjaIdFk ?? default, pointId ?? default, null).ProjectTo<AgendaDTO>(_mapperDTO.ConfigurationProvider).SingleOrDefaultAsync();
                }
            }
            return null;
        }

        /// <summary>
        /// Returns the files of the given points keyed by point id, each as an AttachmentDTO with
        /// the active GUID name and active original name.
        /// </summary>
        private async Task<Dictionary<int, List<AttachmentDTO>>> GetAttachmentsToRaport(List<int> idPunktu, int sessionId)
        {
            // Session-level files with no point whose first original file's kind equals the
            // Protokol kind. They all get the alias "protokol".
            List<AttachmentDTO> plikiP = await _unitOfWork.PliksesjiRepo.GetByParametric(q => q.SesjaIdFk == sessionId && q.PunktIdFk == null, q => q.IdPlikuIdFkNavigation.PlikiOryginal.First().RodzajPlikuIdFkNavigation.Rodzaj == ModulPrzegladarkiPolicy.RodzajPliku.Protokol.OstatnieLiczbyPoKropce()).Select(q => new AttachmentDTO() { IdPliku = q.IdPlikuIdFk ?? default, NazwaPliku = q.IdPlikuIdFkNavigation.PlikiGuid.FirstOrDefault(w => w.Aktywny == true).Guid, NazwaOrginalna = q.IdPlikuIdFkNavigation.PlikiOryginal.FirstOrDefault(w => w.Aktywny == true).NazwaOrginalna, DataUtworzenia = q.DataUtworzenia, AliasPliku = $"protokol" }).ToListAsync();

            // A null PunktIdFk is treated as 0 in both the filter and the key. Aliases combine
            // point id and position, so file 3 of point 12 becomes "12.3".
            Dictionary<int, List<AttachmentDTO>> attachments = (await _unitOfWork.PliksesjiRepo.GetByParametric(q => idPunktu.Contains(q.PunktIdFk ?? 0))
                .Select(q => new { PunktId = q.PunktIdFk ?? 0, Zalacznik = new AttachmentDTO() { IdPliku = q.IdPlikuIdFk ?? default, NazwaPliku = q.IdPlikuIdFkNavigation.PlikiGuid.FirstOrDefault(w => w.Aktywny == true).Guid, NazwaOrginalna = q.IdPlikuIdFkNavigation.PlikiOryginal.FirstOrDefault(w => w.Aktywny == true).NazwaOrginalna, DataUtworzenia = q.DataUtworzenia, AliasPliku = $"{q.PunktIdFk}.{q.LpPlikuWPunkcie}" } })
                .ToListAsync())
                .GroupBy(q => q.PunktId)
                .ToDictionary(q => q.Key, q => q.Select(w => w.Zalacznik).ToList());
            // Adds an empty list for every requested id without files, so callers can index the
            // dictionary by any id they passed.
            foreach (int item in idPunktu)
            {
                if (!attachments.Keys.Contains(item))
                    attachments.Add(item, new List<AttachmentDTO>());
                // Protocol files are attached only under key 0, and only when 0 is among the
                // requested ids.
                if (item == 0)
                    attachments[item].AddRange(plikiP);
            }
            // Keys cover exactly the requested ids plus any id found among the loaded file rows.
            return attachments;
        }
    }
}
