/*
 * Reads, edits and copies the agenda items (Punkty) of sessions through the shared
 * _ralreRoRepository. Readers first check that the session exists for the user's Kid, then build
 * AgendaDTO items with ToAgendaDTO and add votings, attachments, statements and groups from the
 * other services. Each editing method runs in a TransactionScope with async flow, calls
 * CheckOpenSession or GetOpenSessionPoint before any write, then calls UpdateSessionEditTime and
 * Complete last, so a throw at any step rolls the whole edit back. Copying between sessions goes
 * through InternalCopyAgentaItemBetweenSession and the recursive CopyPointTree, which collect
 * source and destination id pairs for the copiers of groups and votings.
 */
using DocumentFormat.OpenXml.Packaging;
using ralrero.common.Exceptions;
using ralrero.common.Helpers;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Models;
using ralrero.data.Services.Interfaces;
using Microsoft.AspNetCore.Http;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Logging;
using System.Transactions;

namespace ralrero.data.Services
{
    /// <summary>
    /// The members of IAgendasService that the other parts of this class leave out, and the
    /// private helpers those parts call.
    /// </summary>
    public sealed partial class AgendasService : BaseService, IAgendasService
    {
        /// <summary>
        /// With publicInfo the session only has to exist and its Kid is not compared, so any
        /// session id passes the first check.
        /// </summary>
        public async Task<List<AgendaDTO>> GetAgendaListForSessionId(int sessionId, UserDTO currentUser, bool publicInfo = false)
        {
            // The public view (GetSessionByCodeForPublic) comes with an empty user.
            if (!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == sessionId && (publicInfo || session.Kid == currentUser.Kid)))
            {
                throw new NotFoundException();
            }

            var agenda = await GetAgenda(sessionId, currentUser, publicInfo);

            // Active flags come from the AktywnePunkty rows of this session and of
            // currentUser.Kid. MarkActivePoints then sets is_active on every item of the tree,
            // children included, and items without such a row get false.
            var activePointIds = await _ralreRoRepository.AktywnePunkties
                .Where(item => item.Sid == sessionId && item.Kid == currentUser.Kid)
                .Select(item => item.Pid)
                .ToListAsync();
            MarkActivePoints(agenda, activePointIds);

            return agenda;
        }

        public Task<List<AgendaDTO>> GetAgendaListBySessionIdForPublicInfo(int sessionId)
        {
            return GetUsersAgenda(sessionId);
        }

        public async Task<AgendaDTO> GetAgendaByIdAndSession(int sessionId, int agendaId, UserDTO currentUser)
        {
            // Only ownership by the user's Kid is checked here, so reading also works for sessions
            // that are inactive or ended.
            if (!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == sessionId && session.Kid == currentUser.Kid))
            {
                throw new NotFoundException();
            }

            // AsNoTracking suits a point that is only read. Points whose Pid is 1 are excluded
            // here and in every other point lookup in this class.
            var point = await _ralreRoRepository.Punkties.Where(point => point.Sid == sessionId && point.Id == agendaId && point.Pid != 1).AsNoTracking().FirstOrDefaultAsync();
            if (point == null)
            {
                throw new NotFoundException("Brak wskazanego punktu");
            }

            // GetByPointId throws for a point without statements.
            var statements = await _ralreRoRepository.Wypowiedzi.AnyAsync(item => item.Pid == point.Id && item.Status != 0)
                ? (await _statement.GetByPointId(point.Id)).ToList() : new List<StatementDTO>();
            var exported = await GetExportedVotingsForPoint(sessionId, point.Id);
            // The casts require the user to have both Kid and Lid, because casting a null int? to
            // int throws InvalidOperationException.
            var opinions = await _groups.GetOpinionGroupsByAgenda(point.Id, (int)currentUser.Kid!, (int)currentUser.Lid!);
            var responsibles = await _groups.GetResponsibleGroupsByAgenda(point.Id, (int)currentUser.Kid!, (int)currentUser.Lid!);
            // True when this session has any AktywnePunkty row for the point, whatever its Kid.
            var isActive = await _ralreRoRepository.AktywnePunkties.AnyAsync(item => item.Sid == sessionId && item.Pid == point.Id);

            // The final false means this is not the public view, so the author's data is loaded.
            var item = await GetAgendaResponseItem2(point, currentUser,
                await _voting.GetVotingForAgenda(point, currentUser),
                await _repository.GetAttachmentsForAgenda(point, currentUser),
                statements, exported, opinions, responsibles, isActive, false);

            // Set after the item is built. GetPointDepth caps it at 2.
            item.depth = await GetPointDepth(point);
            return item;
        }

        public async Task<SessionActivePointDTO> GetActiveAgendaPoint(int sessionId, UserDTO currentUser)
        {
            if (!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Id == sessionId && session.Kid == currentUser.Kid))
            {
                throw new NotFoundException();
            }

            // Returns the most recently activated point of the session, or a DTO that carries only
            // SessionId.
            return await GetActivePoint(sessionId, currentUser.Kid);
        }

        public async Task<SessionActivePointDTO> GetActiveAgendaPointPublic(int sessionId)
        {
            // The cast to int? makes a missing session come back as null rather than 0, so it can
            // be told apart from a real Kid.
            var kid = await _ralreRoRepository.Sesjes.Where(session => session.Id == sessionId).Select(session => (int?)session.Kid).FirstOrDefaultAsync();
            if (kid == null)
            {
                throw new NotFoundException();
            }

            // The Kid is taken from the session itself, so no user is needed.
            return await GetActivePoint(sessionId, kid);
        }

        /// <summary>
        /// Toggles Zdjeto on one item of an open session of the user's Kid.
        /// </summary>
        public async Task setPointIsTakenOff(int pid, int sid, UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    var point = await GetOpenSessionPoint(sid, pid, currentUser);
                    // Any value other than 1 becomes 1, so 0 gives 1, 1 gives 0, and an unexpected
                    // 2 also gives 1.
                    point.Zdjeto = (short)(point.Zdjeto == 1 ? 0 : 1);

                    await _ralreRoRepository.Punkties.UpdateAsync(point);
                    await _sessionCommon.UpdateSessionEditTime(sid, currentUser);
                    scope.Complete();
                }
                catch (Exception error)
                {
                    _logger.LogError(error, nameof(setPointIsTakenOff));
                    // Complete was not reached, so disposing the scope discards the change
                    // together with the edit time update.
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Applies the order and the nesting of the given tree: each item gets its position (from
        /// 1) among its siblings and its parent's id (0 at the top).
        /// </summary>
        public async Task ReorderAgendaItem(int sessionId, List<AgendaDTO> agendasDTO, UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    await CheckOpenSession(sessionId, currentUser);

                    var positions = new Dictionary<int, (int parent, int order)>();
                    // Walks the whole submitted tree. For [A{B, C}, D] it gives A→(0,1),
                    // B→(A,2)... more precisely B→(A,1), C→(A,2) and D→(0,2).
                    CollectPositions(agendasDTO, 0, positions);

                    var ids = positions.Keys.ToList();
                    // Only points of this session that are not under Pid 1 are loaded. Points
                    // missing from the tree are not loaded and keep their parent and order.
                    var points = await _ralreRoRepository.Punkties.Where(point => point.Sid == sessionId && point.Pid != 1 && ids.Contains(point.Id)).ToListAsync();
                    // A single id that is not in the session (or is under Pid 1) rejects the whole
                    // reorder before anything is changed.
                    if (points.Count != ids.Count)
                    {
                        throw new NotFoundException("Brak wskazanego punktu");
                    }

                    foreach (var point in points)
                    {
                        // Both values come from the tree, so a point can move to another parent in
                        // the same call. A parent id taken from the tree is not checked against
                        // the session.
                        point.Pid = positions[point.Id].parent;
                        point.Kolejnosc = positions[point.Id].order;
                    }

                    await _ralreRoRepository.Punkties.UpdateRangeAsync(points, true);
                    await _sessionCommon.UpdateSessionEditTime(sessionId, currentUser);
                    scope.Complete();
                }
                catch (Exception error)
                {
                    _logger.LogError(error, nameof(ReorderAgendaItem));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// The listed points, siblings on one level, get the order of the list (from 1).
        /// </summary>
        public async Task MovePointToSpecyficOrder(int sessionId, MovePointToSpecyficOrderDTO move, UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    await CheckOpenSession(sessionId, currentUser);

                    // A null list counts as empty. In that case nothing is loaded or changed, but
                    // the session edit time is still updated.
                    var ids = move.PointsList ?? new List<int>();
                    var points = await _ralreRoRepository.Punkties.Where(point => point.Sid == sessionId && point.Pid != 1 && ids.Contains(point.Id)).ToListAsync();
                    // Duplicate ids in the list are allowed. Every distinct id must be found in
                    // the session and all the found points must share one parent; otherwise
                    // nothing is changed.
                    if (points.Count != ids.Distinct().Count() || points.Select(point => point.Pid).Distinct().Count() > 1)
                    {
                        throw new NotFoundException("Brak wskazanego punktu");
                    }

                    foreach (var point in points)
                    {
                        // IndexOf finds the first occurrence. For [5, 9, 2], point 5 gets 1, 9
                        // gets 2 and 2 gets 3, while siblings that are not listed keep their
                        // current order.
                        point.Kolejnosc = ids.IndexOf(point.Id) + 1;
                    }

                    await _ralreRoRepository.Punkties.UpdateRangeAsync(points, true);
                    await _sessionCommon.UpdateSessionEditTime(sessionId, currentUser);
                    scope.Complete();
                }
                catch (Exception error)
                {
                    _logger.LogError(error, nameof(MovePointToSpecyficOrder));
                    scope.Dispose();
                    throw;
                }
            }
        }

        public async Task ReorderAgendaAttachemnt(int pointid, IEnumerable<AttachmentDTO> attachments, UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    // The point is found by id alone. The session check on the next step uses the
                    // point's own Sid, and that session must be active, not ended and of the
                    // user's Kid.
                    var point = await _ralreRoRepository.Punkties.FirstOrDefaultAsync(point => point.Id == pointid && point.Pid != 1);
                    if (point == null)
                    {
                        throw new NotFoundException("Brak wskazanego punktu");
                    }
                    await CheckOpenSession(point.Sid, currentUser);

                    // Attachments without an id are skipped. If the same id appears twice,
                    // ToDictionary throws ArgumentException and the scope rolls back.
                    var orders = attachments.Where(item => item.id.HasValue).ToDictionary(item => item.id!.Value, item => item.order);
                    var ids = orders.Keys.ToList();
                    // Only attachment rows of this point are loaded, so ids that belong to other
                    // points are ignored without an error.
                    var rows = await _ralreRoRepository.PunktyZalacznikis.Where(item => item.Pid == pointid && ids.Contains(item.Id)).ToListAsync();
                    foreach (var row in rows)
                    {
                        // The orders are stored as given; they are not renumbered or checked for
                        // gaps or duplicates.
                        row.Kolejnosc = orders[row.Id];
                    }

                    await _ralreRoRepository.PunktyZalacznikis.UpdateRangeAsync(rows, true);
                    await _sessionCommon.UpdateSessionEditTime(point.Sid, currentUser);
                    scope.Complete();
                }
                catch (Exception error)
                {
                    _logger.LogError(error, nameof(ReorderAgendaAttachemnt));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Copies the item rootPointId from agendaItems to the end of the session's top level and,
        /// with WithSubpoints, its children and their children under the copy.
        /// </summary>
        public async Task<List<AgendaCopiedItemDTO>> InternalCopyAgentaItemBetweenSession(int sessionId, List<Punkty> agendaItems, CopyAgentItemBetweenSessionPointOptionsDTO options, int rootPointId, UserDTO currentUser)
        {
            var copied = new List<AgendaCopiedItemDTO>();
            // rootPointId must be among the items the caller loaded; the repository is not
            // searched for it.
            var root = agendaItems.FirstOrDefault(point => point.Id == rootPointId);
            if (root == null)
            {
                throw new NotFoundException("Brak wskazanego punktu");
            }

            // The destination's top-level items are counted before anything is added, and the
            // count is passed as len for the root copy only.
            var topLevelCount = await _ralreRoRepository.Punkties.CountAsync(point => point.Sid == sessionId && point.Pid == 0);
            // Depth 0 marks the root. copied receives each pair with the parent before its
            // children, so destination parents are listed first.
            await CopyPointTree(root, sessionId, 0, topLevelCount, agendaItems, options, copied, 0);

            return copied;
        }

        /// <summary>
        /// Reads the uploaded file (a Word document or plain text) and adds one item per line, as
        /// ImportAgentaItemsFromText does.
        /// </summary>
        public async Task ImportAgentaItems(int sessionId, ImportAgentaDTO importData, UserDTO currentUser)
        {
            // A missing or empty upload is rejected before anything is read.
            if (importData.AgendaFile == null || importData.AgendaFile.Length == 0)
            {
                throw new InvalidDataException("Brak pliku porządku obrad");
            }

            string text;
            using (var stream = new MemoryStream())
            {
                // The upload is buffered in memory so WordprocessingDocument gets a seekable
                // stream. Position is reset because the copy leaves it at the end, and reading
                // from there would return nothing.
                await importData.AgendaFile.CopyToAsync(stream);
                stream.Position = 0;
                // Only the extension decides the format, without regard to case; every other file
                // is read as text.
                if (Path.GetExtension(importData.AgendaFile.FileName).Equals(".docx", StringComparison.OrdinalIgnoreCase))
                {
                    // The second argument opens the package read-only.
                    using var document = WordprocessingDocument.Open(stream, false);
                    // Elements returns only the direct children of the body, so paragraphs inside
                    // tables are not imported. A body that is missing yields no lines.
                    var paragraphs = document.MainDocumentPart?.Document?.Body?
                        .Elements<DocumentFormat.OpenXml.Wordprocessing.Paragraph>()
                        .Select(paragraph => paragraph.InnerText) ?? Enumerable.Empty<string>();
                    // The paragraphs are joined with \n so that the text importer turns each
                    // paragraph into one line.
                    text = string.Join("\n", paragraphs);
                }
                else
                {
                    // StreamReader reads UTF-8 by default and switches encoding when the file
                    // starts with a byte order mark.
                    using var reader = new StreamReader(stream);
                    text = await reader.ReadToEndAsync();
                }
            }

            await ImportAgentaItemsFromText(sessionId, new ImportAgendaItemsFromTextDTO { Text = text }, currentUser);
        }

        /// <summary>
        /// Each non-empty line becomes an item at the end of the agenda. A line that starts with a
        /// space or a tab becomes a sub-item of the last top-level item.
        /// </summary>
        public async Task ImportAgentaItemsFromText(int sessionId, ImportAgendaItemsFromTextDTO import, UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    await CheckOpenSession(sessionId, currentUser);

                    // The numbering continues after the existing top-level items: with 3 of them,
                    // the first imported line gets order 4.
                    var order = await _ralreRoRepository.Punkties.CountAsync(point => point.Sid == sessionId && point.Pid == 0);
                    Punkty? lastMain = null;
                    var childOrder = 0;

                    // Splitting on \n and trimming \r makes both LF and CRLF text work.
                    foreach (var line in (import.Text ?? string.Empty).Split('\n').Select(line => line.TrimEnd('\r')))
                    {
                        if (string.IsNullOrWhiteSpace(line))
                        {
                            continue;
                        }

                        // A line counts as indented only if a top-level line was imported before
                        // it. An indented first line therefore becomes top-level, and deeper
                        // indentation still gives only one level.
                        var isChild = lastMain != null && char.IsWhiteSpace(line[0]);
                        // The text "A", " a1", " a2", "B" after 2 existing items gives A=3, a1=1
                        // and a2=2 under A, and B=4. The Id of the returned point is the parent
                        // used for the indented lines after it.
                        var point = await _ralreRoRepository.Punkties.AddAsync(new Punkty
                        {
                            Temat = line.Trim().CheckSessionPointsCharacters(),
                            Kolejnosc = isChild ? ++childOrder : ++order,
                            Uid = currentUser.Lid,
                            Sid = sessionId,
                            Pid = isChild ? lastMain!.Id : 0,
                            CzasDodania = DateTime.Now,
                            Done = 0,
                            Zdjeto = 0,
                            Ukryty = false
                        });

                        if (!isChild)
                        {
                            lastMain = point;
                            // Each new top-level item starts its children's numbering again from
                            // 1.
                            childOrder = 0;
                        }
                    }

                    await _sessionCommon.UpdateSessionEditTime(sessionId, currentUser);
                    scope.Complete();
                }
                catch (Exception error)
                {
                    _logger.LogError(error, nameof(ImportAgentaItemsFromText));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Moves a sub-item one level up, right after its parent.
        /// </summary>
        public async Task MovePointLeft(int sessionId, int pointId, UserDTO currentUser)
        {
            using (var scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    var point = await GetOpenSessionPoint(sessionId, pointId, currentUser);
                    // A top-level point has Pid 0, and no point of the session has that id, so it
                    // gets the error for an item already on the top level.
                    var parent = await _ralreRoRepository.Punkties.FirstOrDefaultAsync(item => item.Sid == sessionId && item.Id == point.Pid);
                    if (parent == null)
                    {
                        throw new InvalidDataException("Punkt jest już na najwyższym poziomie");
                    }

                    // Every item after the parent on the parent's level moves down by one to free
                    // the slot right after the parent. With the parent at 2 and followers at 3 and
                    // 4, the followers become 4 and 5 and the point takes 3.
                    var following = await _ralreRoRepository.Punkties
                        .Where(item => item.Sid == sessionId && item.Pid == parent.Pid && item.Kolejnosc > parent.Kolejnosc)
                        .ToListAsync();
                    following.ForEach(item => item.Kolejnosc++);
                    await _ralreRoRepository.Punkties.UpdateRangeAsync(following, true);

                    // The point's former siblings keep their orders.
                    point.Pid = parent.Pid;
                    point.Kolejnosc = parent.Kolejnosc + 1;
                    await _ralreRoRepository.Punkties.UpdateAsync(point);

                    await _sessionCommon.UpdateSessionEditTime(sessionId, currentUser);
                    scope.Complete();
                }
                catch (Exception error)
                {
                    _logger.LogError(error, nameof(MovePointLeft));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// The files go to MediaPath/attachments.
        /// </summary>
        public async Task AddMultipleAttachments(int pointId, IFormCollection data, UserDTO currentUser)
        {
            // Without MediaPath, Path.Combine gives the relative path "attachments".
            await _repository.AddAttachements(Path.Combine(_configuration["MediaPath"] ?? string.Empty, "attachments"), pointId, data, currentUser);
        }

        /// <summary>
        /// Copies an item of a template into the sessions of a new cadence, with the groups and the
        /// votings the options ask for.
        /// </summary>
        public async Task CopyAgentaItemBetweenSessionTemplatesNewCadence(CopyAgentItemBetweenSessionDTO request, int new_kid)
        {
            try
            {
                // The copies are made under a user that carries only the new Kid.
                var cadenceUser = new UserDTO { Kid = new_kid };
                // The source point and its direct children are found by id alone, with no session
                // filter.
                var pointsId = await _ralreRoRepository.Punkties
                    .Where(point => point.Id == request.PointId || point.Pid == request.PointId)
                    .Select(point => point.Id)
                    .ToListAsync();
                if (!pointsId.Any())
                {
                    throw new NotFoundException("Brak wskazanego punktu");
                }

                // Adding the children of the ids found above loads three levels, which matches the
                // depth CopyPointTree copies.
                var agendaItems = await _ralreRoRepository.Punkties
                    .Where(point => pointsId.Contains(point.Id) || pointsId.Contains(point.Pid))
                    .ToListAsync();

                // The destination sessions are copied one after another. A missing session or any
                // other exception stops the loop and is logged and rethrown, and sessions copied
                // before it keep their copies.
                foreach (var sessionId in request.destinationSessions)
                {
                    // Each destination session must belong to new_kid.
                    if (!await _ralreRoRepository.Sesjes.AnyAsync(session => session.Kid == new_kid && session.Id == sessionId))
                    {
                        throw new NotFoundException();
                    }

                    var copied = await InternalCopyAgentaItemBetweenSession(sessionId, agendaItems, request.Options, request.PointId, cadenceUser);

                    // Each copier gets only the id pairs of this session's copies.
                    if (request.Options.WithResponsible)
                        await CopyResponsible(copied, sessionId, cadenceUser);

                    if (request.Options.WithOpinion)
                        await CopyOpinion(copied, sessionId, cadenceUser);

                    if (request.Options.WithVotings)
                        await _voting.CopyVotings(copied, sessionId, cadenceUser, Enums.CopyElementType.CopyPointsToOtherSession);
                }
            }
            catch (Exception error)
            {
                _logger.LogError(error, nameof(CopyAgentaItemBetweenSessionTemplatesNewCadence));
                throw;
            }
        }

        private async Task CopyPointTree(Punkty source, int sessionId, int parentId, int len, List<Punkty> agendaItems, CopyAgentItemBetweenSessionPointOptionsDTO options, List<AgendaCopiedItemDTO> copied, int depth)
        {
            // Each call adds one copy and records its pair before it goes down to the children, so
            // the parent's new Id exists when the children are added.
            var copy = await _ralreRoRepository.Punkties.AddAsync(GetDuplicateAgendaItemsForOtherSession(source, sessionId, parentId, len, options));
            copied.Add(new AgendaCopiedItemDTO { SourceAgendaId = source.Id, DestinationAgendaId = copy.Id });

            // Three levels, as in the agenda tree.
            if (!options.WithSubpoints || depth >= 2)
            {
                return;
            }

            // The children are sorted by Kolejnosc, and their 0-based index is passed as len, so
            // their relative order is kept under the copy.
            var children = agendaItems.Where(point => point.Pid == source.Id).OrderBy(point => point.Kolejnosc).ToList();
            for (int i = 0; i < children.Count; i++)
            {
                await CopyPointTree(children[i], sessionId, copy.Id, i, agendaItems, options, copied, depth + 1);
            }
        }

        /// <summary>
        /// Each level of the tree is numbered from 1, and children use their parent's id as the
        /// parent.
        /// </summary>
        private static void CollectPositions(IEnumerable<AgendaDTO>? items, int parentId, Dictionary<int, (int parent, int order)> positions)
        {
            var order = 0;
            foreach (var item in items ?? Enumerable.Empty<AgendaDTO>())
            {
                // The indexer overwrites, so an id that appears twice in the tree keeps its last
                // position.
                positions[item.id] = (parentId, ++order);
                CollectPositions(item.children, item.id, positions);
            }
        }

        private static void MarkActivePoints(IEnumerable<AgendaDTO>? items, List<int?> activePointIds)
        {
            foreach (var item in items ?? Enumerable.Empty<AgendaDTO>())
            {
                item.is_active = activePointIds.Contains(item.id);
                MarkActivePoints(item.children, activePointIds);
            }
        }

        /// <summary>
        /// Counts the point's ancestors, up to 2, by reading each parent's Pid in turn.
        /// </summary>
        private async Task<int> GetPointDepth(Punkty point)
        {
            var depth = 0;
            var parentId = point.Pid;
            // A top-level point (Pid 0) gives 0. A child of a top-level item gives 1: the loop
            // runs once, reads the parent's Pid of 0 and stops. A parent that is missing reads as
            // 0 and also ends the loop.
            while (parentId > 1 && depth < 2)
            {
                depth++;
                parentId = await _ralreRoRepository.Punkties.Where(item => item.Id == parentId).Select(item => item.Pid).FirstOrDefaultAsync();
            }
            return depth;
        }

        private async Task<SessionActivePointDTO> GetActivePoint(int sessionId, int? kid)
        {
            // If a session has several active rows for the Kid, the one with the latest Czas wins.
            var active = await _ralreRoRepository.AktywnePunkties
                .Where(item => item.Sid == sessionId && item.Kid == kid)
                .OrderByDescending(item => item.Czas)
                .AsNoTracking()
                .FirstOrDefaultAsync();

            if (active == null)
            {
                // No active row gives a DTO with only SessionId set and the other fields at their
                // defaults.
                return new SessionActivePointDTO { SessionId = sessionId };
            }

            var name = await _ralreRoRepository.Punkties.Where(point => point.Id == active.Pid).Select(point => point.Temat).FirstOrDefaultAsync();
            return new SessionActivePointDTO
            {
                SessionId = sessionId,
                PointId = active.Pid,
                Name = name.CheckSessionPointsCharacters(),
                ProfileId = active.Profilid,
                ActivatedAt = active.Czas
            };
        }

        private async Task CheckOpenSession(int sessionId, UserDTO currentUser)
        {
            // A session that is missing, belongs to another Kid, is inactive or has ended is
            // reported as not found.
            var sessionIsExists = await _ralreRoRepository.Sesjes.AnyAsync(session => session.Kid == currentUser.Kid && session.Id == sessionId && session.Aktywny == true && session.Zakonczone == false);
            if (!sessionIsExists)
            {
                throw new NotFoundException();
            }
        }

        private async Task<Punkty> GetOpenSessionPoint(int sessionId, int pointId, UserDTO currentUser)
        {
            await CheckOpenSession(sessionId, currentUser);

            // The point must be in the same session and not under Pid 1, so an id from another
            // session is not found.
            var point = await _ralreRoRepository.Punkties.FirstOrDefaultAsync(point => point.Sid == sessionId && point.Id == pointId && point.Pid != 1);
            return point ?? throw new NotFoundException("Brak wskazanego punktu");
        }

        /// <summary>
        /// Votings shared to the point from other points; only ended ones (status 3), named by the
        /// share row.
        /// </summary>
        private async Task<List<ExportedVotingsDTO>> GetExportedVotingsForPoint(int sessionId, int pointId)
        {
            // The share rows are read first, and the votings they point to are then fetched in one
            // query.
            var exports = await _ralreRoRepository.PunktyUdostepnioneGlosowania.Where(x => x.Sid == sessionId && x.Pid == pointId).AsNoTracking().ToListAsync();
            var votingIds = exports.Select(x => x.Gid).ToList();
            var votings = await _ralreRoRepository.Glosowania.Where(vote => votingIds.Contains(vote.Id) && vote.Status == (short)VotingStatusEnum.Zakonczone).AsNoTracking().ToListAsync();

            // Share rows whose voting is missing or not ended are dropped; the rest keep the order
            // of the share rows. OrginalSid is always the requested session.
            return exports
                .Select(share => (share, voting: votings.FirstOrDefault(x => x.Id == share.Gid)))
                .Where(pair => pair.voting != null)
                .Select(pair => new ExportedVotingsDTO
                {
                    Id = pair.voting!.Id,
                    Name = pair.share.Nazwa.CheckSessionPointsCharacters(),
                    Pid = pair.share.Pid,
                    OrginalPid = pair.voting.Pid ?? 0,
                    OrginalSid = sessionId,
                    Status = pair.voting.Status,
                    Order = pair.voting.Kolejnosc,
                    AddTime = pair.voting.CzasDodania,
                    Hide = pair.voting.Ukryte,
                    IsPublic = pair.voting.Imienne == 1,
                    ElemId = pair.share.Id,
                    Sid = pair.share.Sid
                })
                .ToList();
        }

        /// <summary>
        /// One item of the public agenda: no user, no statements and no groups.
        /// </summary>
        private Task<AgendaDTO> GetAgendaResponseItemForPublicInfo(Punkty point, List<SessionPointVotingBasicDTO> votings, List<AttachmentDTO> attachments, List<ExportedVotingsDTO> exportedVotings)
        {
            // Runs synchronously; the result is wrapped in a completed task.
            var item = ToAgendaDTO(point);
            item.votings = votings;
            item.attachments = attachments;
            item.exported_votings_results = exportedVotings;
            return Task.FromResult(item);
        }

        /// <summary>
        /// One agenda item with its data. In the public view the author is left out.
        /// </summary>
        private async Task<AgendaDTO> GetAgendaResponseItem2(Punkty point, UserDTO currentUser, List<SessionPointVotingBasicDTO> votings, List<AttachmentDTO> attachments, List<StatementDTO> statements, List<ExportedVotingsDTO> exportedVotings, List<GroupItemDTO> opinions, List<GroupItemDTO> responsibles, bool isActive, bool publicInfo)
        {
            // ToAgendaDTO supplies the basic fields and empty lists, which are then replaced by
            // the loaded data.
            var item = ToAgendaDTO(point);
            item.is_active = isActive;
            item.votings = votings;
            item.attachments = attachments;
            item.statements = statements;
            item.exported_votings_results = exportedVotings;
            item.groups_opinion = opinions;
            item.groups_responsible = responsibles;
            if (!publicInfo)
            {
                item.user = await _user.GetUserDataForAgenda(point);
            }
            return item;
        }

        private static AgendaDTO ToAgendaDTO(Punkty point)
        {
            // The short flags map to true only when they equal 1. Every list starts empty and user
            // starts as an empty object, so no field is left null.
            return new AgendaDTO
            {
                id = point.Id,
                name = point.Temat.CheckSessionPointsCharacters(),
                order = point.Kolejnosc,
                is_done = point.Done == 1,
                done_at = point.Czas,
                is_taken_off = point.Zdjeto == 1,
                applicant_name = point.Wnioskodawca,
                reporter_name = point.Referuje,
                description = point.Dotyczy,
                is_hidden = point.Ukryty,
                is_active = false,
                number = point.Numer,
                disscussion_profile_id = point.ProfilDyskusji,
                user = new UserBasicDataDTO(),
                attachments = new List<AttachmentDTO>(),
                children = new List<AgendaDTO>(),
                groups_responsible = new List<GroupItemDTO>(),
                groups_opinion = new List<GroupItemDTO>(),
                votings = new List<SessionPointVotingBasicDTO>(),
                exported_votings_results = new List<ExportedVotingsDTO>(),
                statements = new List<StatementDTO>()
            };
        }

        private async Task AssingResponsibleGroups(int pointId, List<int>? groupIds)
        {
            // A null list adds nothing, duplicate ids are collapsed, and the repository is not
            // called when no rows remain.
            var rows = (groupIds ?? new List<int>()).Distinct().Select(gid => new PunktyOdpowiedzialni { Pid = pointId, Gid = gid }).ToList();
            if (rows.Any())
            {
                await _ralreRoRepository.PunktyOdpowiedzialnis.AddRangeAsync(rows, true);
            }
        }

        private async Task AssingOpinionGroups(int pointId, List<int>? groupIds)
        {
            // Here the group ids are stored in the Lid column of the opinion rows.
            var rows = (groupIds ?? new List<int>()).Distinct().Select(lid => new PunktyOpiniuja { Pid = pointId, Lid = lid }).ToList();
            if (rows.Any())
            {
                await _ralreRoRepository.PunktyOpiniujas.AddRangeAsync(rows, true);
            }
        }

        private async Task RemoveAllResponsibleGroups(int pointId)
        {
            // Every responsible group row of the point is deleted, and nothing is called when
            // there are none.
            var rows = await _ralreRoRepository.PunktyOdpowiedzialnis.Where(x => x.Pid == pointId).ToListAsync();
            if (rows.Any())
            {
                await _ralreRoRepository.PunktyOdpowiedzialnis.DeleteRangeAsync(rows);
            }
        }

        private async Task RemoveAllOpinionGroups(int pointId)
        {
            var rows = await _ralreRoRepository.PunktyOpiniujas.Where(x => x.Pid == pointId).ToListAsync();
            if (rows.Any())
            {
                await _ralreRoRepository.PunktyOpiniujas.DeleteRangeAsync(rows);
            }
        }
    }
}
