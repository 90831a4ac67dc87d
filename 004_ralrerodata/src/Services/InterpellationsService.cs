/*
 * Manages interpellations, their user links, and their responses and file attachments. It reads
 * and writes these through the repository inherited from BaseService, and keeps uploaded files
 * under a per-Rid, per-interpellation directory. Rows count as live only while Status is above 1.
 * Deleting sets Status to 1, new rows start at 2, and adding a response or response file raises
 * the interpellation to 3. Visibility is scoped by GetUserForInterpellation: a caller sees only
 * interpellations whose owner Uid belongs to a user with the same Rid and Kid and with
 * WysylanieInterpelacji set. Each write runs inside an async-flowing TransactionScope that is
 * completed only after its last database step, and failures are logged and rethrown.
 */
namespace ralrero.data.Services
{
    using System;
    using System.IO;
    using System.Collections.Generic;
    using System.Threading.Tasks;
    using ralrero.common.Services.Interface;
    using ralrero.common.Services.Interfaces;
    using ralrero.common.Helpers.Interface;
    using ralrero.common.Helpers;
    using ralrero.common.Exceptions;
    using ralrero.data.DTOs.CommonDTO;
    using ralrero.data.DTOs.GlobalDTO;
    using ralrero.data.DTOs.InterpellationDTO;
    using ralrero.data.DTOs.MessageDTO;
    using ralrero.data.Helpers;
    using ralrero.data.Repositories.Interfaces;
    using ralrero.data.Services.Interfaces;
    using Microsoft.AspNetCore.Http;
    using Microsoft.Extensions.Configuration;
    using Microsoft.Extensions.Logging;
    using Microsoft.EntityFrameworkCore;
    using ralrero.data.Models;
    using System.Transactions;
    using System.Linq;

    /// <summary>
    /// The repository field _ralreRoRepository is not declared here; it comes from BaseService,
    /// which receives it through the constructor together with the configuration and the timing
    /// helper.
    /// </summary>
    public sealed class InterpellationsService : BaseService, IInterpellationsService
    {
        private readonly ILogger<InterpellationsService> _logger;
        /// <summary>
        /// Creates the interpellation directory and writes uploaded files into it.
        /// </summary>
        private readonly IStorageService _storage;
        /// <summary>
        /// Wraps path parsing, directory listing, file moves and file opening, so every disk access
        /// in this class goes through it.
        /// </summary>
        private readonly IFileSystemWrapper _fileSystem;
        /// <summary>
        /// Only used to clean the display name of an uploaded file before it goes into the response
        /// text.
        /// </summary>
        private readonly IFileHelper _file;
        public InterpellationsService(IeSesjaRepository ralreRoRepository,
            IConfiguration configuration,
            IStorageService storage,
            IFileSystemWrapper fileSystem,
            IFileHelper file,
            IExecutionTimeMeasure measure,
            ILogger<InterpellationsService> logger) : base(ralreRoRepository, configuration, measure)
        {
            this._storage = storage;
            this._fileSystem = fileSystem;
            this._file = file;
            this._logger = logger;
        }

        /// <summary>
        /// Creates an interpellation owned by the first entry of Lid and links every Lid to it.
        /// Time and isPublic must be set, because their .Value throws InvalidOperationException
        /// when they are null. Lid must not be empty, because Lid[0] is read for the owner. New
        /// rows start at Status 2 and get three generated codes of lengths 12, 8 and 12.
        /// </summary>
        public async Task AddInterpellation(InterpellationItemDTO interpellationRequest)
        {
            // TransactionScopeAsyncFlowOption.Enabled lets the ambient transaction follow the
            // awaits below. Without it, the scope would not carry across continuations that resume
            // on another thread.
            using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    if (!await _ralreRoRepository.InterpelacjeTypies.AnyAsync(type => type.Id == interpellationRequest.Type))
                    {
                        throw new InvalidDataException("Unrecognized interpellation type!");
                    }
                    // This passes as soon as any one listed Lid matches a user. Other ids in the
                    // same list are not checked individually and are still linked below.
                    if (!await _ralreRoRepository.Uzytkownicies.AnyAsync(user => interpellationRequest.Lid.Contains(user.Lid)))
                    {
                        throw new InvalidDataException("Uncrecognized interpllation owner!");
                    }
                    Interpelacje interpellation = new Interpelacje
                    {
                        Czas = interpellationRequest.Time!.Value,
                        Numer = interpellationRequest.Number,
                        Temat = interpellationRequest.Title,
                        Tresc = interpellationRequest.Body,
                        Typ = interpellationRequest.Type,
                        Publiczny = interpellationRequest.isPublic!.Value,
                        Uid = interpellationRequest.Lid[0],
                        Status = 2,
                        Okod = StringExtenstions.GenerateCode(12),
                        Pkod = StringExtenstions.GenerateCode(8),
                        Kod = StringExtenstions.GenerateCode(12),
                    };
                    await _ralreRoRepository.Interpelacjes.AddAsync(interpellation);
                    // Clears any link rows that already carry this Id before the fresh set is
                    // written. This is the same delete-then-insert sequence that
                    // UpdateInterpellation uses.
                    List<InterpelacjeUzytkownicy> toDelRelations = await _ralreRoRepository.InterpelacjeUzytkownicy.Where(x => x.Iid == interpellation.Id).ToListAsync();
                    await _ralreRoRepository.InterpelacjeUzytkownicy.DeleteRangeAsync(toDelRelations);
                    List<InterpelacjeUzytkownicy> interpellationUsers = new List<InterpelacjeUzytkownicy>();
                    // One link row is written per Lid entry, in list order. The owner from Lid[0]
                    // is therefore also stored as a link.
                    foreach (int lid in interpellationRequest.Lid)
                    {
                        interpellationUsers.Add(new InterpelacjeUzytkownicy
                        {
                            Iid = interpellation.Id,
                            Uid = lid
                        });
                    }
                    await _ralreRoRepository.InterpelacjeUzytkownicy.AddRangeAsync(interpellationUsers, true);
                    // Complete is reached only when every insert above succeeded. Any exception
                    // skips it, so disposing the scope rolls back the interpellation and its links
                    // together.
                    scope.Complete();
                }
                catch (Exception e)
                {
                    _logger.LogError(e, nameof(AddInterpellation));
                    // Disposing an uncompleted scope aborts the transaction before the bare throw
                    // rethrows with the original stack trace.
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Builds the grouped people list used to pick interpellation authors. The method returns
        /// an empty sequence unless the caller's Kid has at least one group that is both active and
        /// visible. Groups come from AllHaveSessionNotBlockedGroupsByUserId for the caller's Lid
        /// and Kid, and each group lists its people as value/label pairs.
        /// </summary>
        public async Task<IEnumerable<SmsDTO>> GetUsersForInterpelations(UserDTO currentUser)
        {
            List<SmsDTO> result;
            if (!await _ralreRoRepository.LudzieTypies.AnyAsync(
                    group => group.Kid == currentUser.Kid &&
                             group.Aktywny == true &&
                             group.Widoczny == true))
            {
                return Enumerable.Empty<SmsDTO>();
            }
            // Lid and Kid are read with .Value here, so a caller with either one null gets an
            // InvalidOperationException once the early check has passed.
            IEnumerable<LudzieTypy> availableGroups = await _ralreRoRepository.LudzieTypies.AllHaveSessionNotBlockedGroupsByUserId(currentUser.Lid!.Value, currentUser.Kid!.Value);
            result = new List<SmsDTO>();
            foreach (LudzieTypy group in availableGroups)
            {
                List<SelectDTO> options = await _ralreRoRepository.Ludzies
                    .GetPeopleOnlyIfInUserTable(group.Id)
                    .Select(people => new SelectDTO
                    {
                        value = people.Id,
                        label = $"{people.Imie} {people.Nazwisko}"
                    }).ToListAsync();

                // A group whose people query returns nothing is left out entirely. For example,
                // three groups with 4, 0 and 2 people produce two entries.
                if (options.Count > 0)
                {
                    SmsDTO sms = new SmsDTO
                    {
                        id = group.Id,
                        label = group.Nazwa,
                        options = options,
                    };
                    result.Add(sms);
                }
            }

            return result;
        }

        /// <summary>
        /// Overwrites the editable fields of a live interpellation and replaces its link set with
        /// the request's Lid list. Status and the generated codes are left unchanged. Unlike
        /// AddInterpellation, the Lid entries are not checked against Uzytkownicies.
        /// </summary>
        public async Task UpdateInterpellation(InterpellationItemDTO interpellationRequest)
        {
            using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    // Only rows with Status above 1 can be edited, so a soft-deleted
                    // interpellation is reported as missing.
                    if (!await _ralreRoRepository.Interpelacjes.AnyAsync(item => item.Id == interpellationRequest.Id && item.Status > 1))
                    {
                        throw new InvalidDataException("Interpellation with given data does not exists!");
                    }
                    if (!await _ralreRoRepository.InterpelacjeTypies.AnyAsync(type => type.Id == interpellationRequest.Type))
                    {
                        throw new InvalidDataException("Unrecognize interpellation type!");
                    }

                    // The predicate repeats the check above. SingleAsync would also throw if two
                    // rows somehow matched.
                    Interpelacje item = await _ralreRoRepository.Interpelacjes.SingleAsync(item => item.Id == interpellationRequest.Id && item.Status > 1);

                    item.Czas = interpellationRequest.Time!.Value;
                    item.Numer = interpellationRequest.Number;
                    item.Temat = interpellationRequest.Title;
                    item.Tresc = interpellationRequest.Body;
                    item.Typ = interpellationRequest.Type;
                    item.Publiczny = interpellationRequest.isPublic!.Value;
                    // Ownership moves to the first Lid of the request. An empty Lid list throws
                    // here, and the transaction rolls back.
                    item.Uid = interpellationRequest.Lid[0];
                    await _ralreRoRepository.Interpelacjes.UpdateAsync(item);
                    // The old links are deleted and the request's list is inserted in their place.
                    // Links absent from the request therefore disappear, and the new set mirrors
                    // Lid exactly.
                    List<InterpelacjeUzytkownicy> toDelRelations = await _ralreRoRepository.InterpelacjeUzytkownicy.Where(x => x.Iid == item.Id).ToListAsync();
                    await _ralreRoRepository.InterpelacjeUzytkownicy.DeleteRangeAsync(toDelRelations);
                    List<InterpelacjeUzytkownicy> interpellationUsers = new List<InterpelacjeUzytkownicy>();
                    foreach (int lid in interpellationRequest.Lid)
                    {
                        interpellationUsers.Add(new InterpelacjeUzytkownicy
                        {
                            Iid = item.Id,
                            Uid = lid
                        });
                    }
                    await _ralreRoRepository.InterpelacjeUzytkownicy.AddRangeAsync(interpellationUsers, true);
                    scope.Complete();
                }
                catch (Exception e)
                {
                    _logger.LogError(e, nameof(UpdateInterpellation));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Soft-deletes by setting Status to 1, which hides the row from every Status &gt; 1 query
        /// in this class. A second call for the same id fails the existence check and throws
        /// InvalidDataException.
        /// </summary>
        public async Task DeleteInterpellation(int interpellationId)
        {
            using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    if (!await _ralreRoRepository.Interpelacjes.AnyAsync(item => item.Id == interpellationId && item.Status > 1))
                    {
                        throw new InvalidDataException("Interpellation with given data does not exist!");
                    }
                    Interpelacje item = await _ralreRoRepository.Interpelacjes.SingleAsync(item => item.Id == interpellationId && item.Status > 1);
                    item.Status = 1;
                    await _ralreRoRepository.Interpelacjes.UpdateAsync(item);
                    scope.Complete();
                }
                catch (Exception e)
                {
                    _logger.LogError(e, nameof(DeleteInterpellation));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Soft-deletes a response. If the response carries a file, that file is also renamed aside
        /// on disk through RemoveInterpellationFile.
        /// </summary>
        public async Task DeleteInterpellationResponse(string basePath, int interpellationResponseId, UserDTO currentUser)
        {
            using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    if (!await _ralreRoRepository.InterpelacjeOdpowiedzis.AnyAsync(item => item.Id == interpellationResponseId && item.Status > 1))
                    {
                        throw new InvalidDataException("Interpellation response with gived data does not exist!");
                    }
                    InterpelacjeOdpowiedzi item = await _ralreRoRepository.InterpelacjeOdpowiedzis.SingleAsync(item => item.Id == interpellationResponseId && item.Status > 1);
                    // This is the same tracked entity as item, so its Status change is what
                    // UpdateAsync writes below.
                    InterpelacjeOdpowiedzi interpellationReponse = item;
                    interpellationReponse.Status = 1;
                    if (interpellationReponse.Plik == true)
                    {
                        // The parent interpellation is loaded without a Status filter, so a
                        // response on a soft-deleted interpellation can still have its file
                        // removed. SingleAsync throws if the parent row is missing.
                        Interpelacje interpellation = await _ralreRoRepository.Interpelacjes.SingleAsync(item => item.Id == interpellationReponse.Iid);
                        // The directory is built from the caller's Rid, which is the same value
                        // used when the file was uploaded. The file is found only when both users
                        // share that Rid. The stored name is Code plus '.' plus Roz, e.g. Code
                        // "AB12" with Roz "pdf" gives "AB12.pdf".
                        RemoveInterpellationFile(basePath, currentUser.Rid!.Value, interpellation.Id, interpellationReponse.Code + '.' + interpellationReponse.Roz);
                    }
                    await _ralreRoRepository.InterpelacjeOdpowiedzis.UpdateAsync(interpellationReponse);
                    scope.Complete();
                }
                catch (Exception e)
                {
                    _logger.LogError(e, nameof(DeleteInterpellationResponse));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Returns the users who share the given Rid and Kid and have WysylanieInterpelacji set.
        /// This list decides which interpellations a caller may see and supplies the names used for
        /// authors. AsNoTracking keeps the rows out of the change tracker because they are never
        /// saved.
        /// </summary>
        private async Task<List<InterpellationUserDTO>> GetUserForInterpellation(int rid, int kid)
        {
            return await _ralreRoRepository.Uzytkownicies
                .Where(user => user.Rid == rid && user.Kid == kid && user.WysylanieInterpelacji == true)
                .AsNoTracking()
                .Select(user => new InterpellationUserDTO
                {
                    Lid = user.Lid,
                    Name = user.Imie,
                    Surname = user.Nazwisko
                }).ToListAsync();
        }

        /// <summary>
        /// Returns one page of 20 visible interpellations, newest first, together with the full
        /// type list. Three situations yield an empty GlobalInterpellationDTO: no eligible users,
        /// no visible interpellations, or no types at all. Each item on the page issues its own
        /// queries for links, attachments and response count.
        /// </summary>
        public async Task<GlobalInterpellationDTO> GetAllInterpellationsAsync(int page, UserDTO currentUser)
        {
            // Page 0 is accepted; only negative values are rejected.
            if (page < 0)
            {
                throw new InvalidDataException("Page could not be less than zero!");
            }
            // This check has to come before currentUser.Rid is dereferenced on the next statement.
            if (currentUser == null)
            {
                throw new InvalidDataException("currentUser could not be null!");
            }

            List<InterpellationUserDTO> users = await GetUserForInterpellation(currentUser.Rid!.Value, currentUser.Kid!.Value);
            if (!users.Any())
            {
                return new GlobalInterpellationDTO();
            }
            // The query is not run yet. The in-memory Lid list is embedded in it, soft-deleted
            // rows are excluded, and ordering by Czas descending puts the newest first.
            var availableInterpellations = _ralreRoRepository.Interpelacjes.Where(interpellation => users.Select(user => user.Lid).Contains(interpellation.Uid!.Value) && interpellation.Status > 1).AsNoTracking().OrderByDescending(interpellation => interpellation.Czas).AsQueryable();
            // The synchronous Any runs a separate database round trip just to decide on the early
            // return.
            if (!availableInterpellations.Any())
            {
                return new GlobalInterpellationDTO();
            }
            List<InterpelacjeTypy> availableInterpellationsTypes = await _ralreRoRepository.InterpelacjeTypies.GetAllAsync();
            if (!availableInterpellationsTypes.Any())
            {
                return new GlobalInterpellationDTO();
            }
            // Paginate is applied to the database query with a fixed page size of 20, so only that
            // slice is loaded.
            List<Interpelacje> materializedIntepellations = await availableInterpellations
                .Paginate(page, 20)
                .ToListAsync();
            GlobalInterpellationDTO result = new GlobalInterpellationDTO();
            result.Types = availableInterpellationsTypes
                .Select((type) => type.ToInterpellationTypeDTO())
                .ToList();

            result.Interpellations = new List<InterpellationItemDTO>();
            foreach (var item in materializedIntepellations)
            {
                InterpellationItemDTO auxInter = new InterpellationItemDTO
                {
                    Id = item.Id,
                    isPublic = item.Publiczny,
                    Lid = await GetInterpellationsUsers(item),
                    Number = item.Numer,
                    Time = item.Czas,
                    Type = item.Typ,
                    Body = item.Tresc,
                    Title = item.Temat,
                    Files = await GetInterpellationAttachments(item.Id),
                    ResponseCount = await GetInterpellationResponsesCount(item.Id),
                };
                // TypeName stays null when the interpellation's Typ has no matching type row.
                auxInter.TypeName = availableInterpellationsTypes.FirstOrDefault(type => type.Id == item.Typ)?.NazwaLong;
                // The Lid list just computed decides whether the author names come from the links
                // or from the owner alone.
                auxInter.Author = GetInterpellationAuthors(item, users, auxInter.Lid);
                result.Interpellations.Add(auxInter);
            }

            return result;
        }

        /// <summary>
        /// Builds the author text. With no lids, it returns the owner's "Name Surname", or null if
        /// the owner is not among users. Otherwise it joins the names of every user whose Lid
        /// appears in lids with ", ", e.g. lids [5, 7] gives "N5 S5, N7 S7". Lids outside users are
        /// skipped silently, and if none match the result is an empty string.
        /// </summary>
        private string GetInterpellationAuthors(Interpelacje item, List<InterpellationUserDTO> users, List<int?>? lids)
        {
            string result = string.Empty;
            if (lids == null || lids.Count == 0)
            {
                result = users.Where(x => x.Lid == item.Uid).Select(x => $"{x.Name} {x.Surname}").FirstOrDefault();
            }
            else
            {
                List<string> authors = users.Where(x => lids.Contains(x.Lid)).Select(x => $"{x.Name} {x.Surname}").ToList();
                result = string.Join(", ", authors.ToArray());
            }
            return result;
        }

        /// <summary>
        /// Returns the linked user ids, or only the owner Uid when no link rows exist. The owner is
        /// not added when links exist unless it is linked itself. The return value is never null
        /// despite its nullable type.
        /// </summary>
        private async Task<List<int?>?> GetInterpellationsUsers(Interpelacje item)
        {
            List<int?> list = new List<int?>();
            if (!await _ralreRoRepository.InterpelacjeUzytkownicy.AnyAsync(x => x.Iid == item.Id))
            {
                list.Add(item.Uid);
            }
            else
            {
                var list2 = await _ralreRoRepository.InterpelacjeUzytkownicy.Where(x => x.Iid == item.Id).Select(x => x.Uid).ToListAsync();
                list.AddRange(list2);
            }

            return list;
        }

        /// <summary>
        /// The Select is deferred, so the mapping to InterpellationTypesDTO runs when the caller
        /// enumerates the result.
        /// </summary>
        public async Task<IEnumerable<InterpellationTypesDTO>> GetAllInterpellationTypesAsync()
        {
            List<InterpelacjeTypy> allTypes = await _ralreRoRepository.InterpelacjeTypies.GetAllAsync();

            return allTypes.Select((type) => type.ToInterpellationTypeDTO());
        }

        /// <summary>
        /// Attachments are response rows with Plik set and Status above 1. The display name comes
        /// from Tresc, which AddInterpellationAttachments fills with the descriptive text.
        /// </summary>
        public async Task<List<AttachmentIntDTO>> GetInterpellationAttachments(int interpellationId)
        {
            return await _ralreRoRepository.InterpelacjeOdpowiedzis
                .Where(interpellation => interpellation.Iid == interpellationId && interpellation.Plik == true && interpellation.Status > 1)
                .AsNoTracking()
                .Select(interpellation => new AttachmentIntDTO
                {
                    Id = interpellation.Id,
                    Name = interpellation.Tresc
                }).ToListAsync();
        }

        /// <summary>
        /// The count is read from the WidokInterpelacjeOdpowiedzis view. The result is null, not 0,
        /// when the view has no row for this interpellation.
        /// </summary>
        public async Task<int?> GetInterpellationResponsesCount(int interpellationId)
        {
            return (await _ralreRoRepository.WidokInterpelacjeOdpowiedzis.FirstOrDefaultAsync(item => item.Iid == interpellationId))?.Ile;
        }

        /// <summary>
        /// Returns live responses of an interpellation whose Czas differs from time, mapped with
        /// the caller's eligible users for names. AddInterpellationAttachments stores non-response
        /// attachments with the interpellation's own Czas. Passing that timestamp therefore leaves
        /// those attachment rows out.
        /// </summary>
        public async Task<IEnumerable<InterpellationResponseDTO>> GetInterpellationResponses(int interpellationId, DateTime time, UserDTO currentUser)
        {
            List<InterpellationResponseDTO> result;
            if (currentUser == null)
            {
                throw new InvalidDataException("currentUser could not be null!");
            }
            IEnumerable<InterpellationUserDTO> users = await GetUserForInterpellation(currentUser.Rid!.Value, currentUser.Kid!.Value);
            if (!users.Any())
            {
                return Enumerable.Empty<InterpellationResponseDTO>();
            }
            // The existence query and the fetch below share one predicate. An empty result ends
            // the method early without the second query.
            if (!(await _ralreRoRepository.InterpelacjeOdpowiedzis.AnyAsync(x => x.Iid == interpellationId && x.Status > 1 && x.Czas != time)))
            {
                return Enumerable.Empty<InterpellationResponseDTO>();
            }
            IEnumerable<InterpelacjeOdpowiedzi> availableResponses = await _ralreRoRepository.InterpelacjeOdpowiedzis
                .Where(x => x.Iid == interpellationId && x.Status > 1 && x.Czas != time)
                .AsNoTracking()
                .ToListAsync();

            result = availableResponses.Select((item) => item.ToInterpellationResponseDTO(users))
                .ToList();

            return result;
        }

        /// <summary>
        /// Adds a text response (Typ 1, Plik false, Status 2, Czas now) by the calling user and
        /// raises the parent interpellation to Status 3. The parent is looked up without a Status
        /// filter and only updated if found, so a response can be added to an id with no
        /// interpellation.
        /// </summary>
        public async Task<InterpellationResponseDTO> AddInterpellationResponse(InterpellationResponseDTO interpellationRequest, UserDTO currentUser)
        {
            using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    if (currentUser == null)
                    {
                        throw new InvalidDataException("currentUser could not be null!");
                    }
                    InterpelacjeOdpowiedzi createdResponse = new InterpelacjeOdpowiedzi
                    {
                        Code = StringExtenstions.GenerateCode(12),
                        Czas = DateTime.Now,
                        Plik = false,
                        Iid = interpellationRequest.Id,
                        Publiczny = interpellationRequest.isPublic!.Value,
                        Status = 2,
                        Uid = currentUser.Lid!,
                        Typ = 1,
                        Tresc = interpellationRequest.Body,
                    };
                    // The returned entity replaces the local one, and it is what gets mapped to
                    // the DTO at the end.
                    createdResponse = await _ralreRoRepository.InterpelacjeOdpowiedzis.AddAsync(createdResponse);
                    Interpelacje? interpellation = _ralreRoRepository.Interpelacjes.Where(x => x.Id == interpellationRequest.Id).FirstOrDefault();
                    if (interpellation != null)
                    {
                        interpellation.Status = 3;
                        _ralreRoRepository.Interpelacjes.Update(interpellation);
                    }
                    // Complete runs before the DTO is built. An exception on the next lines is
                    // still logged and rethrown, but the writes above commit when the scope is
                    // disposed.
                    scope.Complete();
                    // The author name is split on spaces from currentUser.Name. The first token
                    // becomes Name and the second becomes Surname, or empty if there is none. For
                    // example, "A B C" gives Name "A" and Surname "B", and "A" gives Surname "". A
                    // null Name throws NullReferenceException.
                    List<InterpellationUserDTO> users = new List<InterpellationUserDTO>() { new InterpellationUserDTO { Lid = currentUser.Lid!.Value, Name = currentUser.Name.Split(" ")[0], Surname = currentUser.Name.Split(" ").ElementAtOrDefault(1) ?? string.Empty } };
                    return createdResponse.ToInterpellationResponseDTO(users);
                }
                catch (Exception e)
                {
                    _logger.LogError(e, nameof(AddInterpellationResponse));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Stores each uploaded file under a fresh 12-character code and records one response row
        /// per file (Typ 3, Plik true, Status 2). With isResponse set, a row is authored by the
        /// caller, stamped now and described as a reply, and the interpellation moves to Status 3.
        /// Otherwise it takes the interpellation's owner and time and is described as an
        /// attachment. The rows are returned as DTOs.
        /// </summary>
        public async Task<IEnumerable<InterpellationResponseDTO>> AddInterpellationAttachments(string basePath, int interpellationId, List<int?> personId, bool isResponse, IFormFileCollection files, UserDTO currentUser)
        {
            using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    if (!await _ralreRoRepository.Interpelacjes.AnyAsync(interpellation => interpellation.Id == interpellationId && interpellation.Status > 1))
                    {
                        throw new NotFoundException(nameof(interpellationId), interpellationId);
                    }
                    // The check passes when any personId matches a user. With an empty list it
                    // fails, and personId[0] then throws ArgumentOutOfRangeException instead of
                    // NotFoundException.
                    if (!await _ralreRoRepository.Uzytkownicies.AnyAsync(user => personId.Contains(user.Lid)))
                    {
                        throw new NotFoundException(nameof(personId), personId[0]!.Value);
                    }
                    IEnumerable<InterpellationUserDTO> users = await GetUserForInterpellation(currentUser.Rid!.Value, currentUser.Kid!.Value);
                    // There is no Status filter here, but the check above has already ensured a
                    // live row with this id exists.
                    Interpelacje interpellation = await _ralreRoRepository.Interpelacjes.SingleAsync(item => item.Id == interpellationId)!;
                    // The directory uses the caller's Rid. RemoveInterpellationFile and
                    // DownloadAttachment rebuild the same path from their own caller's Rid.
                    string interpellationPath = GetInterpellatinPath(basePath, currentUser.Rid!.Value, interpellation.Id);
                    List<InterpelacjeTypy> types = await _ralreRoRepository.InterpelacjeTypies.GetAllAsync();
                    if (!_storage.CreateDirectoryIfNotExist(interpellationPath))
                    {
                        throw new Exception("Cannot create directory");
                    }
                    List<InterpellationResponseDTO> interpellationResponses = new List<InterpellationResponseDTO>();
                    foreach (var file in files)
                    {
                        // The extension comes from the original upload name and keeps its leading
                        // dot, e.g. ".pdf".
                        string fileExtension = _fileSystem.PathGetExtension(file.FileName);
                        // The cleaned original name plus extension only appears inside Tresc. On
                        // disk, the file is identified by the generated code.
                        string responseFileName = _file.prepareFileNameForInterpellations(_fileSystem.FileNameWithoutExtensions(file.FileName));
                        string? Code = StringExtenstions.GenerateCode(12);
                        string filename = responseFileName + fileExtension;
                        string destinationFilePath = _fileSystem.PathCombine(
                            interpellationPath,
                            Code + fileExtension);
                        // Files are written during the loop, before the transaction completes.
                        // Later lookups expect the stored file to be found as Code with its
                        // extension.
                        await _storage.SaveFileAsync(file, Code ?? "", interpellationPath);
                        InterpelacjeOdpowiedzi response = new InterpelacjeOdpowiedzi
                        {
                            Iid = interpellation.Id,
                            Status = 2,
                            Publiczny = interpellation.Publiczny,
                            Plik = true,
                            Typ = 3,
                            Code = Code,
                            Roz = fileExtension.Replace(".", string.Empty)
                        };
                        if (isResponse)
                        {
                            response.Uid = currentUser.Lid;
                            response.Czas = DateTime.Now;
                            // The type's long name is looked up from the preloaded list. If Typ
                            // matches no type, the text reads "Odpowiedź do  (name.ext)" with an
                            // empty slot.
                            response.Tresc = $"Odpowiedź do {types.Where(x => x.Id == interpellation.Typ).Select(x => x.NazwaLong).FirstOrDefault()} ({filename})";
                        }
                        else
                        {
                            response.Uid = interpellation.Uid;
                            response.Czas = interpellation.Czas;
                            response.Tresc = $"Załącznik do {types.Where(x => x.Id == interpellation.Typ).Select(x => x.NazwaLong).FirstOrDefault()} ({filename})";
                        }
                        response = await _ralreRoRepository.InterpelacjeOdpowiedzis.AddAsync(response);
                        interpellationResponses.Add(response.ToInterpellationResponseDTO(users));
                    }
                    // Only reply uploads raise the interpellation to Status 3; plain attachments
                    // leave its status as it was.
                    if (isResponse)
                    {
                        interpellation.Status = 3;
                        _ralreRoRepository.Interpelacjes.Update(interpellation);
                    }
                    scope.Complete();
                    return interpellationResponses;
                }
                catch (Exception e)
                {
                    _logger.LogError(e, nameof(AddInterpellationAttachments));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Builds basePath/interpelacje/rid/id with the platform separator. For example, "/data",
        /// rid 4 and id 17 on Linux give "/data/interpelacje/4/17".
        /// </summary>
        private string GetInterpellatinPath(string basePath, int rid, int interpelationId)
        {
            return $"{basePath}{Path.DirectorySeparatorChar}interpelacje{Path.DirectorySeparatorChar}{rid}{Path.DirectorySeparatorChar}{interpelationId}";
        }

        /// <summary>
        /// Renames an attachment's file aside and soft-deletes its response row. The file step runs
        /// first, so a missing or ambiguous file throws before any database change is made.
        /// </summary>
        public async Task RemoveInterpellationAttachment(string basePath, int interpellationId, int fileId, UserDTO currentUser)
        {
            using (TransactionScope scope = new TransactionScope(TransactionScopeAsyncFlowOption.Enabled))
            {
                try
                {
                    if (!await _ralreRoRepository.Interpelacjes.AnyAsync(interpellation => interpellation.Id == interpellationId && interpellation.Status > 1))
                    {
                        throw new NotFoundException(nameof(interpellationId), interpellationId);
                    }
                    // This check and the load below do not filter by Status, unlike the
                    // interpellation checks.
                    if (!await _ralreRoRepository.InterpelacjeOdpowiedzis.AnyAsync(response => response.Iid == interpellationId && response.Id == fileId && response.Plik == true))
                    {
                        throw new NotFoundException(nameof(fileId), fileId);
                    }
                    Interpelacje interpellation = await _ralreRoRepository.Interpelacjes.SingleAsync(item => item.Id == interpellationId && item.Status > 1);
                    InterpelacjeOdpowiedzi response = await _ralreRoRepository.InterpelacjeOdpowiedzis.SingleAsync(response => response.Iid == interpellationId && response.Id == fileId && response.Plik == true);
                    RemoveInterpellationFile(basePath, currentUser.Rid!.Value, interpellation.Id, response.Code + '.' + response.Roz);
                    response.Status = 1;
                    await _ralreRoRepository.InterpelacjeOdpowiedzis.UpdateAsync(response);
                    scope.Complete();
                }
                catch (Exception e)
                {
                    _logger.LogError(e, nameof(RemoveInterpellationAttachment));
                    scope.Dispose();
                    throw;
                }
            }
        }

        /// <summary>
        /// Finds the stored file by its name without extension plus ".*" and renames it by
        /// appending ".removed", so the content stays on disk. No match throws NotFoundException,
        /// and more than one match throws InvalidOperationException. For example, a requestFile of
        /// "AB12.pdf" searches "AB12.*" and moves "AB12.pdf" to "AB12.pdf.removed".
        /// </summary>
        private void RemoveInterpellationFile(string basePath, int rid, int interpelationId, string requestFile)
        {
            string filePath = GetInterpellatinPath(basePath, rid, interpelationId);
            string fileNameWithoutExtension = _fileSystem.FileNameWithoutExtensions(requestFile);
            // The extension is used only in the not-found message; matching ignores it and relies
            // on the ".*" pattern.
            string requestFileExtension = _fileSystem.PathGetExtension(requestFile);
            string[] filesPath = _fileSystem.DirectoryGetFiles(filePath, fileNameWithoutExtension + ".*");
            if (!filesPath.Any())
            {
                throw new NotFoundException($"Missing request file! Request {fileNameWithoutExtension + "." + requestFileExtension}");
            }
            if (filesPath.Count() > 1)
            {
                throw new InvalidOperationException($"Founds {filesPath.Count()} files with pattern {fileNameWithoutExtension}.* !");
            }
            string filePathWithMatchingExtension = filesPath[0];
            _fileSystem.FileMove(filePathWithMatchingExtension, filePathWithMatchingExtension + ".removed");
        }

        /// <summary>
        /// Opens an attachment for download and pairs it with its response DTO. No transaction is
        /// used because nothing is written. The caller owns the returned FileStream and must
        /// dispose it.
        /// </summary>
        public async Task<(InterpellationResponseDTO, FileStream)> DownloadAttachment(string basePath, int interpellationId, int fileId, UserDTO currentUser)
        {
            if (!await _ralreRoRepository.Interpelacjes.AnyAsync(interpellation => interpellation.Id == interpellationId && interpellation.Status > 1))
            {
                throw new NotFoundException(nameof(interpellationId), interpellationId);
            }
            if (!await _ralreRoRepository.InterpelacjeOdpowiedzis.AnyAsync(response => response.Iid == interpellationId && response.Id == fileId && response.Plik == true))
            {
                throw new NotFoundException(nameof(fileId), fileId);
            }
            IEnumerable<InterpellationUserDTO> users = await GetUserForInterpellation(currentUser.Rid!.Value, currentUser.Kid!.Value);
            Interpelacje interpellation = await _ralreRoRepository.Interpelacjes.SingleAsync(item => item.Id == interpellationId && item.Status > 1);
            InterpelacjeOdpowiedzi response = await _ralreRoRepository.InterpelacjeOdpowiedzis.SingleAsync(response => response.Iid == interpellationId && response.Id == fileId && response.Plik == true);
            string path = GetInterpellatinPath(basePath, currentUser.Rid!.Value, interpellation.Id);
            _logger.LogTrace($"Opracowana ścieżka dla interpelacji: {path}");
            // The path is rebuilt as Code '.' Roz under the caller's Rid directory. A file renamed
            // to ".removed" no longer matches, so FileOpen fails for it.
            string filePath = $"{path}{Path.DirectorySeparatorChar}{response.Code}.{response.Roz}";
            _logger.LogTrace($"Opracowany plik {filePath}");
            return (response.ToInterpellationResponseDTO(users), _fileSystem.FileOpen(filePath));
        }

        /// <summary>
        /// Searches the caller's visible interpellations. Date bounds are applied in the database.
        /// The attachments, response counts and links for all matches are then loaded in three
        /// batch queries. Every matching interpellation is materialized and mapped, the free-text
        /// filter runs in memory, and pagination is applied last to the filtered list.
        /// </summary>
        public async Task<PaginatedIntepellationDTO> SearchIntepellation(PaginatedDataRequestDTO<GenericSearchDTO> criteria, UserDTO currentUser)
        {
            try
            {
                List<InterpellationUserDTO> users = await GetUserForInterpellation(currentUser.Rid!.Value, currentUser.Kid!.Value);
                List<int> usersLid = users.Select(x => x.Lid).ToList();
                IQueryable<Interpelacje> availableInterpellations = _ralreRoRepository.Interpelacjes.Where(interpellation => usersLid.Contains(interpellation.Uid!.Value) && interpellation.Status > 1).AsNoTracking().OrderByDescending(interpellation => interpellation.Czas).AsQueryable();
                PaginatedIntepellationDTO resultData = new PaginatedIntepellationDTO();

                // Both date bounds are inclusive and compare the full timestamp. A DateTo at
                // midnight therefore excludes entries later that same day.
                if (criteria.Data.DateFrom.HasValue)
                {
                    availableInterpellations = availableInterpellations.Where(x => x.Czas >= criteria.Data.DateFrom.Value);
                }
                if (criteria.Data.DateTo.HasValue)
                {
                    availableInterpellations = availableInterpellations.Where(x => x.Czas <= criteria.Data.DateTo.Value);
                }

                // This runs the filtered query once to collect ids for the batch lookups. The full
                // rows are loaded by a second run of the same query further down.
                List<int> interpellationIds = await availableInterpellations.Select(x => x.Id).ToListAsync();
                List<InterpelacjeOdpowiedzi> interpellationAttachments = await _ralreRoRepository.InterpelacjeOdpowiedzis
                    .Where(interpellation => interpellationIds.Contains(interpellation.Iid!.Value) && interpellation.Plik == true && interpellation.Status > 1)
                    .AsNoTracking()
                    .ToListAsync();
                List<WidokInterpelacjeOdpowiedzi> interpellationsResponses = await _ralreRoRepository.WidokInterpelacjeOdpowiedzis
                    .Where(x => interpellationIds.Contains(x.Iid!.Value))
                    .AsNoTracking()
                    .ToListAsync();
                List<InterpelacjeUzytkownicy> interpellationUsers = await _ralreRoRepository.InterpelacjeUzytkownicy
                    .Where(x => interpellationIds.Contains(x.Iid!.Value))
                    .AsNoTracking()
                    .ToListAsync();
                List<Interpelacje> materializedIntepellations = await availableInterpellations.ToListAsync();

                List<InterpelacjeTypy> availableInterpellationsTypes = await _ralreRoRepository.InterpelacjeTypies.GetAllAsync();
                resultData.Types = availableInterpellationsTypes
                    .Select((type) => type.ToInterpellationTypeDTO())
                    .ToList();

                resultData.Items = new List<InterpellationItemDTO>();
                foreach (var item in materializedIntepellations)
                {
                    InterpellationItemDTO auxInter = new InterpellationItemDTO
                    {
                        Id = item.Id,
                        isPublic = item.Publiczny,
                        Number = item.Numer,
                        Time = item.Czas,
                        Type = item.Typ,
                        Body = item.Tresc,
                        Title = item.Temat,
                        Files = interpellationAttachments
                            .Where(x => x.Iid == item.Id)
                            .Select(attachment => new AttachmentIntDTO
                            {
                                Id = attachment.Id,
                                Name = attachment.Tresc ?? string.Empty
                            }).ToList(),
                        ResponseCount = interpellationsResponses.FirstOrDefault(x => x.Iid == item.Id)?.Ile,
                        Lid = interpellationUsers
                            .Where(x => x.Iid == item.Id)
                            .Select(x => x.Uid)
                            .ToList()
                            .Union(new int?[] { item.Uid })
                            .ToList(),
                    };
                    auxInter.TypeName = availableInterpellationsTypes.FirstOrDefault(type => type.Id == item.Typ)?.NazwaLong;
                    auxInter.Author = GetInterpellationAuthors(item, users, auxInter.Lid);
                    resultData.Items.Add(auxInter);
                }

                // The text is split on whitespace, lowercased and stripped of empty tokens. An
                // item is kept if any single word occurs inside its Body, Title or Author, e.g.
                // "road budget" keeps items mentioning either word. Text made only of spaces
                // yields no words, so every item is dropped.
                if (!String.IsNullOrEmpty(criteria.Data.SearchText))
                {
                    var words = criteria.Data.SearchText.Split().Select((item) => item.ToLowerInvariant().Trim()).Where(item => !string.IsNullOrEmpty(item)).ToList();
                    resultData.Items = resultData.Items.Where((item) =>
                    {
                        if (!string.IsNullOrEmpty(item.Body) && words.Any(x => item.Body.ToLowerInvariant().Contains(x)))
                            return true;

                        if (!string.IsNullOrEmpty(item.Title) && words.Any(x => item.Title.ToLowerInvariant().Contains(x)))
                            return true;

                        if (!string.IsNullOrEmpty(item.Author) && words.Any(x => item.Author.ToLowerInvariant().Contains(x)))
                            return true;

                        return false;
                    }).ToList();
                }

                // TotalItems counts after the text filter but before paging, so it reports all
                // matches rather than the page size.
                resultData.Paginated.TotalItems = resultData.Items.Count();
                resultData.Paginated.ItemsPerPage = criteria.Paginated.ItemsPerPage;
                resultData.Paginated.CurrentPage = criteria.Paginated.Page;
                resultData.Items = resultData.Items.Paginate(criteria.Paginated.Page, criteria.Paginated.ItemsPerPage).ToList();

                return resultData;
            }
            catch (Exception e)
            {
                _logger.LogError(e, nameof(SearchIntepellation));
                throw;
            }
        }

        /// <summary>
        /// Counts visible interpellations that have no row in the WidokInterpelacjeOdpowiedzis
        /// view. For example, 10 visible ids with 4 present in the view give 6. Any exception is
        /// logged and turned into 0, so callers cannot tell a failure from no new items.
        /// </summary>
        public async Task<int> GetNewInterpelationsCount(UserDTO currentUser)
        {
            try
            {
                List<InterpellationUserDTO> users = await GetUserForInterpellation(currentUser.Rid!.Value, currentUser.Kid!.Value);
                HashSet<int> userLids = users.Select(item => item.Lid).ToHashSet();
                if (userLids.Count == 0)
                {
                    return 0;
                }
                // ToHashSet runs this query synchronously and keeps the ids in memory, where they
                // are then embedded in the next query.
                HashSet<int> availableInterpellationIds = _ralreRoRepository.Interpelacjes.Where(interpellation => userLids.Contains(interpellation.Uid!.Value) && interpellation.Status > 1).Select(item => item.Id).Distinct().ToHashSet();
                // View rows with a null Iid are excluded, and Distinct counts each interpellation
                // once even if the view holds several rows for it.
                int interpellationsWithResponseCount = await _ralreRoRepository.WidokInterpelacjeOdpowiedzis.Where(item => item.Iid!.HasValue && availableInterpellationIds.Contains(item.Iid!.Value)).Select(item => item.Iid).Distinct().CountAsync();

                return availableInterpellationIds.Count() - interpellationsWithResponseCount;
            }
            catch (Exception e)
            {
                _logger.LogError(e, nameof(GetNewInterpelationsCount));
                return 0;
            }
        }
    }
}
