/*
 * Manages camera records, their named positions and one vMix connection per council, all through
 * the repository that BaseService provides. Most queries are filtered by a council id (Rid, rid or
 * IdRada), and a position is tied to its camera through KameryId. Camera and vMix passwords are
 * encrypted with IAESEncryptDecrypt before they are stored and decrypted when they are read back.
 * Every method that writes opens a TransactionScope with async flow enabled and calls Complete
 * only after its last repository step. An exception therefore leaves the scope uncompleted, which
 * aborts the ambient transaction. Each public method logs failures and rethrows them.
 */
using ralrero.common.Exceptions;
using ralrero.common.Services.Interface;
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.IntegrationDTO;
using ralrero.data.Helpers;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;
using System.Net;
using System.Transactions;

namespace ralrero.data.Services
{
    /// <summary>
    /// Inherits _ralreRoRepository from BaseService, and every query in this class goes through it.
    /// </summary>
    internal class CameraService : BaseService, ICameraService
    {
        private readonly ILogger<CameraService> _logger;
        private readonly IAESEncryptDecrypt _aes;
        /// <summary>
        /// Passes the repository, configuration and timing measure to the base class, and keeps the
        /// logger and the cipher helper for this class.
        /// </summary>
        public CameraService(ILogger<CameraService> logger, IeSesjaRepository ralreRoRepository, IConfiguration configuration, IAESEncryptDecrypt aes, IExecutionTimeMeasure measure) : base(ralreRoRepository, configuration, measure)
        {
            _logger = logger;
            _aes = aes;
        }
        /// <summary>
        /// Returns true only when the camera exists and has a non-empty Npass. If Npass is empty it
        /// returns false, and the scope is left uncompleted because nothing was changed. A camera
        /// that does not match both rid and id raises NotFoundException.
        /// </summary>
        public async Task<bool> BelrodorCameraHashPass(CameraHashPassDTO cam)
        {
            using TransactionScope scope = new(TransactionScopeAsyncFlowOption.Enabled);
            try
            {

                // The separate existence check makes a missing camera throw an exception instead
                // of falling through to the false result.
                if (!await _ralreRoRepository.Kamery.AnyAsync(kp => kp.IdRada == cam.rid && kp.Id == cam.id))
                {
                    throw new NotFoundException("Brak wskazanej kamery");
                }

                var camera = _ralreRoRepository.Kamery.Where(kp => kp.IdRada == cam.rid && kp.Id == cam.id).FirstOrDefault();

                if (camera != null && !String.IsNullOrEmpty(camera.Npass))
                {
                    // Encrypts the plaintext in Npass into Password first, then clears Npass, so
                    // the plaintext is not kept. Reversing the order would encrypt a null.
                    camera.Password = _aes.EncryptIntegrationPass(camera.Npass);
                    camera.Npass = null;
                    await _ralreRoRepository.Kamery.UpdateAsync(camera);
                    // Completes the scope only after the update, so a failed update leaves the
                    // transaction uncommitted.
                    scope.Complete();
                    return true;
                }

                return false;
            }
            catch (Exception ex)
            {
                // Disposing without Complete aborts the transaction before the error is logged and
                // rethrown.
                scope.Dispose();
                _logger.LogError(ex, $"Problem z szyfrowaniem hasła kamery");
                // A bare throw keeps the original stack trace for callers.
                throw;
            }
        }

        /// <summary>
        /// Decrypts and returns the stored Password of a camera identified by rid and id. It throws
        /// NotFoundException when the camera does not exist and returns an empty string only if the
        /// later lookup finds nothing.
        /// </summary>
        public async Task<string> BelrodorGetCameraPass(CameraHashPassDTO cam)
        {
            try
            {
                if (!await _ralreRoRepository.Kamery.AnyAsync(kp => kp.IdRada == cam.rid && kp.Id == cam.id))
                {
                    throw new NotFoundException("Brak wskazanej kamery");
                }

                var camera = _ralreRoRepository.Kamery.Where(kp => kp.IdRada == cam.rid && kp.Id == cam.id).FirstOrDefault();
                if (camera != null)
                {
                    return _aes.DecryptIntegrationPass(camera.Password);
                }
                return String.Empty;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"Problem z odszyfrowaniem hasła kamery");
                throw;
            }
        }

        /// <summary>
        /// Calls the stored procedure with the caller's Kid, and a null Kid raises
        /// ArgumentNullException. Rows with an empty IP are dropped and the rest are grouped by IP,
        /// giving one CameraItemDTO per address. For example, rows for IP A, A and B give two
        /// items, and A carries two configuration entries. The grouping, projection and password
        /// decryption are LINQ-to-objects steps, so they run when the caller enumerates the result.
        /// </summary>
        public IEnumerable<CameraItemDTO> GetCamsWithConfiguration(UserDTO currentUser)
        {
            try
            {
                return _ralreRoRepository.ApiGetCams.ExecuteStoredProcedure(
                    "api_get_cams_new", currentUser.Kid ?? throw new ArgumentNullException("Brak KID"))
                        .AsEnumerable().Where(item => !String.IsNullOrEmpty(item.CameraIpAddress))
                        .GroupBy(item => item.CameraIpAddress)
                        .Select(grouped =>
                        {
                            // The camera-level fields are taken from the first row of the group,
                            // and the filter inside each field keeps that group's rows. A null
                            // password is passed to the decryptor as an empty string, and a
                            // missing username or password becomes an empty string. Every row of
                            // the group becomes one configuration entry. Position is converted
                            // with Convert.ToInt32, and the entries are sorted by that number.
                            return new CameraItemDTO()
                            {
                                IpAddress = grouped.Key,
                                KId = grouped.Where(item => !String.IsNullOrEmpty(item.CameraIpAddress) && item.CameraIpAddress.Equals(grouped.Key, StringComparison.OrdinalIgnoreCase)).Select(item => item.KId).FirstOrDefault(),
                                Username = grouped.Where(item => !String.IsNullOrEmpty(item.CameraIpAddress) && item.CameraIpAddress.Equals(grouped.Key, StringComparison.OrdinalIgnoreCase)).Select(item => item.Username).FirstOrDefault() ?? String.Empty,
                                Password = grouped.Where(item => !String.IsNullOrEmpty(item.CameraIpAddress) && item.CameraIpAddress.Equals(grouped.Key, StringComparison.OrdinalIgnoreCase)).Select(item => _aes.DecryptIntegrationPass(item.Password ?? String.Empty)).FirstOrDefault() ?? String.Empty,
                                Type = grouped.Where(item => !String.IsNullOrEmpty(item.CameraIpAddress) && item.CameraIpAddress.Equals(grouped.Key, StringComparison.OrdinalIgnoreCase)).Select(item => item.TypeId).FirstOrDefault(),
                                Mediaprofile = grouped.Where(item => !String.IsNullOrEmpty(item.CameraIpAddress) && item.CameraIpAddress.Equals(grouped.Key, StringComparison.OrdinalIgnoreCase)).Select(item => item.Mediaprofile).FirstOrDefault(),
                                Port = grouped.Where(item => !String.IsNullOrEmpty(item.CameraIpAddress) && item.CameraIpAddress.Equals(grouped.Key, StringComparison.OrdinalIgnoreCase)).Select(item => item.Port).FirstOrDefault(),
                                Timeout = grouped.Where(item => !String.IsNullOrEmpty(item.CameraIpAddress) && item.CameraIpAddress.Equals(grouped.Key, StringComparison.OrdinalIgnoreCase)).Select(item => item.Timeout).FirstOrDefault(),
                                Overlay = grouped.Where(item => !String.IsNullOrEmpty(item.CameraIpAddress) && item.CameraIpAddress.Equals(grouped.Key, StringComparison.OrdinalIgnoreCase)).Select(item => item.Overlay).FirstOrDefault(),
                                Configuration = grouped.Select(config => new CameraConfigurationItemDTO
                                {
                                    Position = Convert.ToInt32(config.Position),
                                    PositionName = String.IsNullOrEmpty(config.PositionName) ? String.Empty : config.PositionName,
                                    KpId = config.KpId
                                }).OrderBy(item => item.Position)
                            };
                        });
            }
            catch (Exception ex)
            {
                // Logs and rethrows any failure raised while the stored procedure is called and
                // the query is built.
                _logger.LogError(ex, $"Problem z pobraniem skonfigurowanych kamwer wraz z konfiguracją");
                throw;
            }
        }

        /// <summary>
        /// Confirms that position kpid and camera kid both belong to the caller's council before
        /// loading them, and throws NotFoundException otherwise. The loaded camera is returned with
        /// its password decrypted.
        /// </summary>
        public async Task<AddCameraDTO?> GetCamera(UserDTO currentUser, int kid, int kpid)
        {
            try
            {
                if (!await _ralreRoRepository.KameraPozycje.AnyAsync(kp => kp.CouncilId == currentUser.Rid && kp.Id == kpid))
                {
                    throw new NotFoundException();
                }

                if (!await _ralreRoRepository.Kamery.AnyAsync(k => k.IdRada == currentUser.Rid && k.Id == kid))
                {
                    throw new NotFoundException();
                }

                // Rid is dereferenced with !, so this line expects the caller's council id to be
                // set.
                var camera = await _ralreRoRepository.Kamery.GetCamera(currentUser.Rid!.Value, kid, kpid);
                // A stored empty password is returned as null, not as an empty string.
                camera.Password = !String.IsNullOrEmpty(camera.Password) ? _aes.DecryptIntegrationPass(camera.Password) : null;
                return camera;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"Problem z pobraniem skonfigurowanych kamwer wraz z konfiguracją");
                throw;
            }
        }
        /// <summary>
        /// Lists every camera type with no council filter, projecting only id, description,
        /// manufacturer and model.
        /// </summary>
        public IEnumerable<CameraTypesDTO> GetCamsTypes()
        {
            try
            {
                return _ralreRoRepository.KameraTypy.GetAll().Select(x => new CameraTypesDTO() { Id = x.Id, Description = x.Description, Manufactur = x.Manufactur, Model = x.Model });
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"Problem z pobraniem typów kamer");
                throw;
            }
        }

        /// <summary>
        /// Handles two cases. With KId 0 and KpId 0 or null, it creates a new camera plus its first
        /// position. With KId above 0 and KpId 0 or null, it adds another position to an existing
        /// camera. The same DTO is returned with KId and KpId filled in.
        /// </summary>
        public async Task<AddCameraDTO> AddCamera(UserDTO currentUser, AddCameraDTO addCamera)
        {
            using TransactionScope scope = new(TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                // Negative ids are rejected at once. Zero means a new record is wanted.
                if (addCamera.KId < 0 || addCamera.KpId < 0)
                {
                    throw new ArgumentOutOfRangeException("Invalid Id");
                }

                // The IP must parse as an address and the port as an integer before anything is
                // written.
                if (!checkIP(addCamera.AddressIp) || !checkPort(addCamera.Port))
                {
                    throw new ArgumentOutOfRangeException("Invalid Ip Address or Port");
                }


                // New camera case: an IP address may appear only once per council, so a duplicate
                // raises NotFoundException.
                if (addCamera.KId == 0 && (addCamera.KpId == 0 || addCamera.KpId == null))
                {
                    //Sprawdź, czy na tej radzei kamera o tym addres ip istnieje 

                    if (await _ralreRoRepository.Kamery.AnyAsync(k => k.IdRada == currentUser.Rid && k.AddressIp == addCamera.AddressIp))
                    {
                        throw new NotFoundException();
                    }


                    // The password is encrypted only when one is supplied. Otherwise an empty
                    // string is stored.
                    Kamery camera = new Kamery()
                    {
                        AddressIp = addCamera.AddressIp,
                        IdRada = currentUser.Rid!.Value,
                        IdType = addCamera.IdType,
                        Mediaprofile = addCamera.Mediaprofile,
                        Password = !String.IsNullOrEmpty(addCamera.Password) ? _aes.EncryptIntegrationPass(addCamera.Password) : String.Empty,
                        Port = addCamera.Port,
                        Timeout = addCamera.Timeout,
                        Username = addCamera.Username,
                    };
                    // The position below reads camera.Id, so this insert must run first and must
                    // assign the generated key.
                    await _ralreRoRepository.Kamery.AddAsync(camera);




                    // The new position starts at the top-left corner (Pleft and Ptop 0). Kod is
                    // the first eight hex characters of a fresh GUID with its dashes removed. For
                    // example, a GUID starting 1a2b3c4d-5e6f gives 1a2b3c4d.
                    KameraPozycje camera_posirion = new KameraPozycje()
                    {
                        KameraIp = addCamera.AddressIp,
                        Overlay = addCamera.Overlay,
                        Nazwa = addCamera.Name,
                        Pozycja = addCamera.Pozycja,
                        CouncilId = currentUser.Rid,
                        Pleft = 0,
                        Ptop = 0,
                        KameryId = camera.Id,
                        Kod = new string(Guid.NewGuid().ToString().Replace("-", "").Take(8).ToArray())
                    };

                    // The position row depends on camera.Id, which is why it is inserted after the
                    // camera.
                    await _ralreRoRepository.KameraPozycje.AddAsync(camera_posirion);

                    // Writes the generated ids back so the caller receives the keys of the new
                    // rows.
                    addCamera.KId = camera.Id;
                    addCamera.KpId = camera_posirion.Id;

                }
                else if (addCamera.KId > 0 && addCamera.KpId == 0 || addCamera.KpId == null)
                {
                    // Extra-position case: the camera must belong to the council and match both
                    // the given id and the given IP. Otherwise NotFoundException is thrown.
                    if (!await _ralreRoRepository.Kamery.AnyAsync(k => k.IdRada == currentUser.Rid && k.AddressIp == addCamera.AddressIp && k.Id == addCamera.KId))
                    {
                        throw new NotFoundException();
                    }

                    // Creates the position at the top-left corner with its own eight-character
                    // Kod, linked to the existing camera id.
                    KameraPozycje camera_posirion = new KameraPozycje()
                    {
                        KameraIp = addCamera.AddressIp,
                        Overlay = addCamera.Overlay,
                        Nazwa = addCamera.Name,
                        Pozycja = addCamera.Pozycja,
                        CouncilId = currentUser.Rid,
                        Pleft = 0,
                        Ptop = 0,
                        KameryId = addCamera.KId,
                        Kod = new string(Guid.NewGuid().ToString().Replace("-", "").Take(8).ToArray())
                    };

                    await _ralreRoRepository.KameraPozycje.AddAsync(camera_posirion);

                    addCamera.KId = addCamera.KId;
                    // Only the position id is new here, because the camera already exists.
                    addCamera.KpId = camera_posirion.Id;
                }
                else
                {
                    // Any other id combination, such as KId 0 with a positive KpId, is treated as
                    // not found.
                    throw new NotFoundException();
                }
                // Completes the transaction only after every insert in the chosen branch has
                // succeeded.
                scope.Complete();
                return addCamera;
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"AddCamera");
                scope.Dispose();
                throw;
            }
        }
        /// <summary>
        /// Requires positive ids, a valid IP and port, a position that belongs to both the council
        /// and the camera, and a camera in the council. It updates the position and the camera,
        /// then copies the position's Overlay to every other position of the same camera.
        /// </summary>
        public async Task<AddCameraDTO> UpdateCamera(UserDTO currentUser, AddCameraDTO addCamera)
        {
            using TransactionScope scope = new(TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                // Zero is rejected here, unlike in AddCamera, because updating needs existing
                // rows.
                if (addCamera.KId <= 0 || addCamera.KpId <= 0)
                {
                    throw new ArgumentOutOfRangeException("Invalid Id");
                }
                if (!checkIP(addCamera.AddressIp) || !checkPort(addCamera.Port))
                {
                    throw new ArgumentOutOfRangeException("Invalid Ip Address or Port");
                }

                // Checks that the position is linked to the given camera as well as to the
                // council, so a position of one camera cannot be edited through another.
                if (!await _ralreRoRepository.KameraPozycje.AnyAsync(kp => kp.CouncilId == currentUser.Rid && kp.Id == addCamera.KpId && kp.KameryId == addCamera.KId))
                {
                    throw new NotFoundException();
                }
                if (!await _ralreRoRepository.Kamery.AnyAsync(k => k.IdRada == currentUser.Rid && k.Id == addCamera.KId))
                {
                    throw new NotFoundException();
                }


                // If this lookup finds nothing, the update is skipped but the scope still
                // completes.
                var camera_posirion = await _ralreRoRepository.KameraPozycje.Where(kp => kp.CouncilId == currentUser.Rid && kp.Id == addCamera.KpId && kp.KameryId == addCamera.KId).FirstOrDefaultAsync();
                if (camera_posirion != null)
                {

                    camera_posirion.Pozycja = addCamera.Pozycja;
                    camera_posirion.Nazwa = addCamera.Name;
                    // The position keeps its own copy of the IP, which is kept in step with the
                    // camera's AddressIp below.
                    camera_posirion.KameraIp = addCamera.AddressIp;
                    camera_posirion.Overlay = addCamera.Overlay;
                    await _ralreRoRepository.KameraPozycje.UpdateAsync(camera_posirion);

                    // The camera's existence was checked above, so this lookup is expected to
                    // return a row.
                    var camery = await _ralreRoRepository.Kamery.Where(k => k.IdRada == currentUser.Rid && k.Id == addCamera.KId).FirstOrDefaultAsync();
                    camery.Port = addCamera.Port;
                    camery.AddressIp = addCamera.AddressIp;
                    camery.Timeout = addCamera.Timeout;
                    camery.IdType = addCamera.IdType;
                    camery.Mediaprofile = addCamera.Mediaprofile;
                    camery.Username = addCamera.Username;
                    // An empty password clears the stored value to null. It is not kept as it was,
                    // so callers must resend the password on every update.
                    if (!String.IsNullOrEmpty(addCamera.Password))
                    {
                        camery.Password = _aes.EncryptIntegrationPass(addCamera.Password);
                    }
                    else
                    {
                        camery.Password = null;
                    }
                    await _ralreRoRepository.Kamery.UpdateAsync(camery);


                    // Loads the camera's other positions in the council, excluding the one just
                    // edited.
                    var positions = await _ralreRoRepository.KameraPozycje.Where(kp => kp.CouncilId == currentUser.Rid && kp.Id != addCamera.KpId && kp.KameryId == addCamera.KId).ToListAsync();

                    positions.Where(item => item.Id != camera_posirion?.Id).ToList().ForEach(item =>
                    {
                        // Overlay is shared by all positions of one camera. For example, setting
                        // Overlay to 2 on one position sets it to 2 on the others.
                        item.Overlay = camera_posirion?.Overlay;
                    });

                    // Saves the propagated overlays in the same transaction as the camera and
                    // position changes.
                    await _ralreRoRepository.KameraPozycje.UpdateRangeAsync(positions);

                }


                // Reached both when the updates ran and when the position lookup returned null.
                scope.Complete();
                return addCamera;

            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"UpdateCamera");
                scope.Dispose();
                throw;
            }
        }

        /// <summary>
        /// Deletes one position and its user assignments. It also deletes the camera once the
        /// camera has no positions left in the council. Ids of zero or less, or ids that do not
        /// match the council, raise NotFoundException.
        /// </summary>
        public async Task<bool> DeleteCamera(UserDTO currentUser, int kid, int kpid)
        {
            using TransactionScope scope = new(TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                if (kid <= 0 || kpid <= 0)
                {
                    throw new NotFoundException();
                }

                // The position must belong to the council and to the given camera before anything
                // is removed.
                if (!await _ralreRoRepository.KameraPozycje.AnyAsync(kp => kp.CouncilId == currentUser.Rid && kp.Id == kpid && kp.KameryId == kid))
                {
                    throw new NotFoundException();
                }
                if (!await _ralreRoRepository.Kamery.AnyAsync(k => k.IdRada == currentUser.Rid && k.Id == kid))
                {
                    throw new NotFoundException();
                }


                var camera_posirion = await _ralreRoRepository.KameraPozycje.Where(kp => kp.CouncilId == currentUser.Rid && kp.Id == kpid && kp.KameryId == kid).FirstOrDefaultAsync();
                if (camera_posirion != null)
                {

                    // The position is deleted first, and its id is still read from the tracked
                    // object below to find its user links.
                    await _ralreRoRepository.KameraPozycje.DeleteAsync(camera_posirion);


                    // Finds the user assignments that point at the removed position.
                    var position_users = await _ralreRoRepository.KameraPozycjeUzytkownicy.Where(x => x.PositionId == camera_posirion.Id).ToListAsync();

                    // DeleteRangeAsync is called only when at least one assignment exists.
                    if (position_users.Any())
                    {
                        await _ralreRoRepository.KameraPozycjeUzytkownicy.DeleteRangeAsync(position_users);
                    }

                    // Counts the camera's remaining positions, which relies on the delete above
                    // already being visible to this query. For example, removing one of two
                    // positions leaves 1 and keeps the camera, while removing the last leaves 0.
                    var rowCount_cameraPozystion = _ralreRoRepository.KameraPozycje.Where(kp => kp.CouncilId == currentUser.Rid && kp.KameryId == kid).Count();
                    if (rowCount_cameraPozystion == 0)
                    {
                        // Removes the camera row only when no positions reference it.
                        var camera = await _ralreRoRepository.Kamery.Where(k => k.IdRada == currentUser.Rid && k.Id == kid).FirstOrDefaultAsync();
                        await _ralreRoRepository.Kamery.DeleteAsync(camera);
                    }

                }
                // Commits the position, assignment and camera deletions together.
                scope.Complete();
                return true;

            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"DeleteCamera");
                scope.Dispose();
                throw;
            }
        }


        /// <summary>
        /// Reads the council's vMix settings, and a null Rid raises ArgumentNullException. When no
        /// vMix row exists, the connection fields are null and the password is an empty string.
        /// AppToken comes from the council's settings instead. The result is null if no council row
        /// matches.
        /// </summary>
        public async Task<VmixDTO> GetVmix(UserDTO currentUser)
        {
            try
            {
                // Decrypts with the second argument true, the same flag AddVmix and UpdateVmix
                // pass when encrypting.
                return await _ralreRoRepository.RadyMiejskies.GetVmixSettings(currentUser.Rid ?? throw new ArgumentNullException("Missing rid")).Select(item => new VmixDTO()
                {
                    Id = item.Vmix != null ? item.Vmix.Id : null,
                    IpAddress = item.Vmix != null ? item.Vmix.IpAddress : null,
                    Login = item.Vmix != null ? item.Vmix.Login : null,
                    Password = item.Vmix != null && !String.IsNullOrEmpty(item.Vmix.Password) ? _aes.DecryptIntegrationPass(item.Vmix.Password, true) : String.Empty,
                    Port = item.Vmix != null ? item.Vmix.Port : null,
                    Scheme = item.Vmix != null ? item.Vmix.Scheme : null,
                    AppToken = item.Settings != null ? item.Settings.Vmix : null,
                }).FirstOrDefaultAsync();
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"Problem z pobraniem danych vmix");
                throw;
            }
        }

        /// <summary>
        /// Deletes the council's vMix entry with the given id. A non-positive id, or an id from
        /// another council, raises NotFoundException.
        /// </summary>
        public async Task<bool> DeleteVmix(UserDTO currentUser, int id)
        {
            using TransactionScope scope = new(TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                if (id <= 0)
                {
                    throw new NotFoundException();
                }

                if (!await _ralreRoRepository.KameryVmix.AnyAsync(k => k.Rid == currentUser.Rid && k.Id == id))
                {
                    throw new NotFoundException();
                }


                // Existence was checked above, so this lookup is expected to find the row.
                var vmix = await _ralreRoRepository.KameryVmix.Where(v => v.Rid == currentUser.Rid && v.Id == id).FirstOrDefaultAsync();

                await _ralreRoRepository.KameryVmix.DeleteAsync(vmix);

                scope.Complete();
                return true;

            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"DeleteVmix");
                scope.Dispose();
                throw;
            }
        }

        /// <summary>
        /// Creates the council's vMix entry. The DTO id must be 0 or less because the row must be
        /// new. The IP and port must parse, and a council that already has a vMix gets
        /// NotFoundException.
        /// </summary>
        public async Task<bool> AddVmix(UserDTO currentUser, VmixDTO vmixDTO)
        {
            using TransactionScope scope = new(TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                if (vmixDTO.Id > 0)
                {
                    throw new ArgumentOutOfRangeException("Invalid id");
                }

                if (!checkIP(vmixDTO.IpAddress) || !checkPort(vmixDTO.Port))
                {
                    throw new ArgumentOutOfRangeException("Invalid Ip Address or Port");
                }

                // Keeps at most one vMix per council through this method.
                if (await _ralreRoRepository.KameryVmix.AnyAsync(k => k.Rid == currentUser.Rid))
                {
                    throw new NotFoundException("Klient posiada już vmix");
                }

                // A null Rid raises ArgumentNullException while the entity is being built, before
                // anything is stored.
                KameryVmix vmix = new KameryVmix()
                {
                    Rid = currentUser.Rid ?? throw new ArgumentNullException("Brak RID"),
                    Scheme = vmixDTO.Scheme,
                    IpAddress = vmixDTO.IpAddress,
                    Login = vmixDTO.Login,
                    Password = _aes.EncryptIntegrationPass(vmixDTO.Password, true),
                    Port = vmixDTO.Port,
                };

                await _ralreRoRepository.KameryVmix.AddAsync(vmix);
                scope.Complete();
                return true;

            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"AddVmix");
                scope.Dispose();
                throw;
            }
        }
        /// <summary>
        /// Updates an existing vMix of the caller's council. Scheme, IP and port are always
        /// overwritten. Login and password change only when non-empty values are sent, so blank
        /// fields keep the stored values.
        /// </summary>
        public async Task<bool> UpdateVmix(UserDTO currentUser, VmixDTO vmixDTO)
        {
            using TransactionScope scope = new(TransactionScopeAsyncFlowOption.Enabled);
            try
            {
                // A non-positive id cannot refer to a stored row, so it is rejected before any
                // query runs.
                if (vmixDTO.Id <= 0)
                {
                    throw new ArgumentOutOfRangeException("Invalid Id");
                }

                if (!checkIP(vmixDTO.IpAddress) || !checkPort(vmixDTO.Port))
                {
                    throw new ArgumentOutOfRangeException("Invalid Ip Address or Port");
                }

                // Prevents updating a vMix that belongs to another council.
                if (!await _ralreRoRepository.KameryVmix.AnyAsync(k => k.Rid == currentUser.Rid && k.Id == vmixDTO.Id))
                {
                    throw new NotFoundException("Brak wskazanego vmix u klienta!");
                }


                var vmix = await _ralreRoRepository.KameryVmix.Where(k => k.Rid == currentUser.Rid && k.Id == vmixDTO.Id).FirstOrDefaultAsync();

                vmix.Scheme = vmixDTO.Scheme;
                vmix.IpAddress = vmixDTO.IpAddress;
                vmix.Port = vmixDTO.Port;
                if (!String.IsNullOrEmpty(vmixDTO.Login))
                {
                    vmix.Login = vmixDTO.Login;
                }
                // Unlike UpdateCamera, an empty password here keeps the existing encrypted value.
                if (!String.IsNullOrEmpty(vmixDTO.Password))
                {
                    vmix.Password = _aes.EncryptIntegrationPass(vmixDTO.Password, true);
                }
                await _ralreRoRepository.KameryVmix.UpdateAsync(vmix);

                // Commits only after the update call has returned.
                scope.Complete();
                return true;

            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"UpdateVmix");
                scope.Dispose();
                throw;
            }
        }
        /// <summary>
        /// Accepts any text IPAddress.TryParse can read, such as an IPv4 or IPv6 literal. Null or
        /// unparseable text returns false.
        /// </summary>
        private bool checkIP(string ip)
        {
            return IPAddress.TryParse(ip, out IPAddress? _);
        }
        /// <summary>
        /// Accepts any text that int.TryParse reads as an Int32, for example "8080". Null or "abc"
        /// fails.
        /// </summary>
        private bool checkPort(string port)
        {
            return int.TryParse(port, out int _);
        }
        /// <summary>
        /// Builds the layout view for the caller's council as a single projected query. It returns
        /// microphone zones with their dimensions and camera positions with their camera and
        /// assigned people. The result is null when the council is not found.
        /// </summary>
        public Task<CameraLayoutDTO> GetCameraLayoutData(UserDTO currentUser)
        {
            try
            {
                // The camera password is passed on exactly as stored, not decrypted. A missing
                // Overlay becomes -1 on both the position and its camera entry. People are listed
                // only for assignments that have a linked person.
                return _ralreRoRepository.RadyMiejskies.Include(item => item.MikrofonyStrefies)
                                                          .Include(item => item.KameraPozycje!)
                                                              .ThenInclude(item => item.Kamera)
                                                          .Include(item => item.KameraPozycje!)
                                                              .ThenInclude(item => item.KameraPozycjeUzytkownicies)
                                                          .ThenInclude(item => item.Person)
                                                          .Where(item => item.Id == currentUser.Rid)
                                                          .Select(item => new CameraLayoutDTO()
                                                          {
                                                              Zones = item.MikrofonyStrefies.Select(zone => new CameraLayoutZoneDTO()
                                                              {
                                                                  Id = zone.Id,
                                                                  Dimensions = IntegrationDimensionDTO.Create(zone.Ptop, zone.Pleft, zone.Pszer, zone.Pwys),
                                                                  Name = zone.Nazwa ?? String.Empty
                                                              }),
                                                              Positions = item.KameraPozycje!.Where(camPerson => camPerson != null).Select(position => new CameraLayoutPositionDTO()
                                                              {
                                                                  Id = position.Id,
                                                                  Position = position.Pozycja ?? String.Empty,
                                                                  Overlay = position.Overlay ?? -1,
                                                                  Name = position.Nazwa ?? String.Empty,
                                                                  Dimension = IntegrationDimensionDTO.Create(position.Ptop, position.Pleft),
                                                                  Camera = new CameraSimpleItemDTO()
                                                                  {
                                                                      IpAddress = position.Kamera!.AddressIp,
                                                                      KId = position.Kamera!.Id,
                                                                      Mediaprofile = position.Kamera!.Mediaprofile,
                                                                      Password = position.Kamera!.Password,
                                                                      Port = position.Kamera!.Port,
                                                                      Timeout = position.Kamera!.Timeout,
                                                                      Username = position.Kamera!.Username,
                                                                      Overlay = position.Overlay ?? -1
                                                                  },
                                                                  User = position!.KameraPozycjeUzytkownicies.Where(camPerson => camPerson.Person != null).Select(camPerson => camPerson.Person!.ToPeopleDTO())
                                                              })
                                                          }).FirstOrDefaultAsync();

            }
            catch (Exception ex)
            {
                // Logs and rethrows failures that occur while the query is being built.
                _logger.LogError(ex, $"GetCameraLayoutData");
                throw;
            }
        }
    }
}
