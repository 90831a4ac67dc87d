/*
 * Builds the result summary of a vote from its stored answer rows and maps answer texts to
 * VotingAnswerEnum values. GetVotingSummaryResults loads per-option counts and derives the
 * statutory and qualified majority thresholds. It then picks a verdict message by voting mode,
 * with a weighted branch when the weights differ from the head count, and attaches excluded users
 * and, for public votes, the voters behind each option. GetParsedVotes pairs each user with their
 * recorded voices during a vote. The three Parse helpers share one trim-and-uppercase text match
 * and differ in which labels they know and what they return for unmatched text.
 */
namespace ralrero.data.Services
{
    #region using directives

    using System;
    using System.Collections.Generic;
    using System.IdentityModel.Tokens.Jwt;
    using System.Linq;
    using System.Security.Claims;
    using System.Threading.Tasks;
    using ralrero.common.Exceptions;
    using ralrero.data.DTOs.VotingDTO;
    using ralrero.data.Helpers;
    using ralrero.data.Models;
    using ralrero.data.Repositories.Interfaces;
    using ralrero.data.Services.Interfaces;
    using FluentValidation;
    using Microsoft.AspNetCore.Http;
    using Microsoft.AspNetCore.SignalR;
    using Microsoft.EntityFrameworkCore;
    using Microsoft.Extensions.Configuration;
    using Microsoft.IdentityModel.Tokens;
    using VotingUsers = DTOs.VotingDTO.VotingUsers;

    #endregion

    public sealed partial class VotingService : BaseService, IVotingService
    {
        #region methods

        /// <summary>
        /// Throws NotFoundException when the vote has no answer rows at all; every later step works
        /// on the list loaded below. A type of 4 skips both the majority thresholds and the
        /// verdict, while a votingMode of 1 or less skips only the verdict and leaves msg_result
        /// untouched.
        /// </summary>
        public async Task<VotingSummaryResultsDTO> GetVotingSummaryResults(int votingId, int votingMode, bool isPublic, int type)
        {
            var anyResults = await _ralreRoRepository.GlosowaniaOdpowiedzis.AnyAsync(item => item.Gid == votingId);

            if (!anyResults)
            {
                throw new NotFoundException("Not found answers for specified data");
            }
            // Each answer row becomes one option, with Count and For both taken from Ile and Color
            // starting empty. The Widoczna-then-Id order is the order in which the public-voter
            // loop below visits the options.
            var votes = await _ralreRoRepository.GlosowaniaOdpowiedzis.Where(x => x.Gid == votingId)
                .AsNoTracking()
                .OrderBy(x => x.Widoczna)
                .ThenBy(x => x.Id)
                .Select(x => new VotingOptionsDTO() { Id = x.Id, Count = (int)x.Ile, Color = string.Empty, Option = x.Wybor, Waga = x.Waga, For = (int)x.Ile, Against = (int)x.Przeciw, Abstain = (int)x.Wstrzymuje }).ToListAsync();

            var summary = new VotingSummaryResultsDTO();
            summary.options = votes;
            // all_users is the total of Count over every option row, whatever its label, and is
            // the base for both thresholds and the mode 2 double majority.
            summary.all_users = votes.Sum(x => x.Count);
            // The weight total is truncated to int here, so fractional weights lose their fraction
            // before the comparisons below.
            var weightSum = (int)votes.Sum(x => x.Waga);
            if (summary.all_users > 0 && type != 4)
            {
                // Integer division makes this half the total, rounded down, plus one: 7 voters
                // give 7/2 = 3, so the threshold is 4.
                summary.statutory_majority = (summary.all_users / 2) + 1;
                (double factor, double users) = (0.6, (double)summary.all_users);
                summary.qualified_majority = (int) Math.Round(factor * users);

                // Math.Round can land below 60% of the total, so the value is raised by one to
                // reach the next whole voter. For example, 7 voters give 4.2, which rounds to 4;
                // since 4 < 4.2, the threshold becomes 5. Ten voters give exactly 6 and stay at 6.
                if (summary.qualified_majority < (factor * users))
                {
                    summary.qualified_majority = summary.qualified_majority + 1;
                }
            }


            if (votingMode > 1 && type != 4)
            {
                // First throws InvalidOperationException when no row carries a matching label, so
                // every mode above 1 requires a for, an against and an abstain option spelled as
                // listed. Only the first match in each group is used.
                var onlyForTakNie = votes.Where(x => x.Option == "ZA" || x.Option == "TAK")
                    .Select(x => new
                    {
                        count = x.Count,
                        waga = x.Waga
                    }).First();
                var onlyAgainstPrzyciwNIe = votes.Where(x => x.Option == "PRZECIW" || x.Option == "NIE")
                    .Select(x => new
                    {
                        count = x.Count,
                        waga = x.Waga
                    }).First();
                var onlyAbstainWstrzymujeSieNieWiem = votes.Where(x => x.Option == "WSTRZYMUJĘ SIĘ" || x.Option == "WSTRZYMUJE SIE" || x.Option == "NIE WIEM")
                    .Select(x => new
                    {
                        count = x.Count,
                        waga = x.Waga
                    }).First();

                // The weighted branch runs only when weights are present and their total differs
                // from the head count. When each voter weighs one, weightSum equals all_users and
                // the unweighted rules apply instead.
                if (weightSum != 0 && weightSum != summary.all_users)
                {
                    switch (votingMode)
                    {
                        case 2:
                            string msgNegitivKworum = "Nie podjęto, ponieważ nie uzyskano warunku podwójnej większości głosów";
                            string msgAgreeKworum = "Podjęto, ponieważ uzyskano warunek podwójnej większości głosów";
                            // Double majority requires both the head count and the weight of the
                            // for option to exceed half of their totals, with the halves taken by
                            // integer division. For example, 10 voters with total weight 100, and
                            // a for option with 6 votes and weight 55, give 6 > 5 and 55 > 50, so
                            // the vote is adopted.
                            if (onlyForTakNie.count > (summary.all_users / 2) && onlyForTakNie.waga > (weightSum / 2))
                            {
                                summary.msg_result = msgAgreeKworum;
                            }
                            else
                            {
                                summary.msg_result = msgNegitivKworum;
                            }

                            // The weight test is applied again with the integer half cast to
                            // decimal, so the agree message stays only when the first test passed
                            // and this one passes too.
                            if (summary.msg_result == msgAgreeKworum && onlyForTakNie.waga > (decimal)(weightSum / 2))
                            {
                                summary.msg_result = msgAgreeKworum;
                            }
                            else
                            {
                                summary.msg_result = msgNegitivKworum;
                            }
                            break;
                        case 3:
                            // Absolute majority: the for votes must outnumber against and abstain
                            // together. For example, 5 for against 3 and 2 fails, because 5 is not
                            // greater than 5.
                            if (onlyForTakNie.count > (onlyAgainstPrzyciwNIe.count + onlyAbstainWstrzymujeSieNieWiem.count))
                            {
                                summary.msg_result = "Podjęto bezwzględną większością głosów";
                            }
                            else
                            {
                                summary.msg_result = "Nie podjęto bezwzględną większością głosów";
                            }
                            break;
                        case 4:
                            // Compares against the threshold computed above from all_users; the >=
                            // check means that exactly half plus one is enough.
                            if (onlyForTakNie.count >= summary.statutory_majority)
                            {
                                summary.msg_result = "Podjęto bezwzględną większością głosów ustawowego składu rady";
                            }
                            else
                            {
                                summary.msg_result = "Nie podjęto bezwzględną większością głosów ustawowego składu rady";
                            }
                            break;
                        case 5:
                            // Passes when the for votes reach the rounded-up 60% threshold, for
                            // example 5 of 7.
                            if (onlyForTakNie.count >= summary.qualified_majority)
                            {
                                summary.msg_result = "Podjęto kwalifikowaną większością głosów";
                            }
                            else
                            {
                                summary.msg_result = "Nie podjęto kwalifikowaną większością głosów";
                            }
                            break;
                    }
                }
                else
                {
                    switch (votingMode)
                    {
                        case 2:
                            // Unweighted mode 2 is a simple majority: abstentions are ignored and
                            // a tie fails.
                            if (onlyForTakNie.count > onlyAgainstPrzyciwNIe.count)
                            {
                                summary.msg_result = "Podjęto zwykłą (względną) większością głosów";
                            }
                            else
                            {
                                summary.msg_result = "Nie podjęto zwykłą (względną) większością głosów";
                            }
                            break;
                        // This is the same absolute majority rule as in the weighted branch;
                        // weights play no part in modes 3 to 5 in either branch.
                        case 3:
                            if (onlyForTakNie.count > (onlyAgainstPrzyciwNIe.count + onlyAbstainWstrzymujeSieNieWiem.count))
                            {
                                summary.msg_result = "Podjęto bezwzględną większością głosów";
                            }
                            else
                            {
                                summary.msg_result = "Nie podjęto bezwzględną większością głosów";
                            }
                            break;
                        case 4:
                            if (onlyForTakNie.count >= summary.statutory_majority)
                            {
                                summary.msg_result = "Podjęto bezwzględną większością głosów ustawowego składu rady";
                            }
                            else
                            {
                                summary.msg_result = "Nie podjęto bezwzględną większością głosów ustawowego składu rady";
                            }
                            break;
                        case 5:
                            if (onlyForTakNie.count >= summary.qualified_majority)
                            {
                                summary.msg_result = "Podjęto kwalifikowaną większością głosów";
                            }
                            else
                            {
                                summary.msg_result = "Nie podjęto kwalifikowaną większością głosów";
                            }
                            break;
                    }
                }
            }
            var getUsersExcluded = await _ralreRoRepository.GlosowaniaWykluczenia.GetUsers(votingId);
            // excluded_users is set only for a non-empty list, so a vote without exclusions leaves
            // the property as the DTO initialises it.
            if(getUsersExcluded!=null && getUsersExcluded.Count > 0)
            {
                summary.excluded_users = getUsersExcluded;
            }

            if (isPublic)
            {
                var users = new List<VotingUsers>();
                foreach(var item in votes)
                {
                    // Options without an Id are skipped; for the rest, the stored procedure
                    // returns the voters who chose that answer.
                    if(item.Id != null)
                    {
                        var getExecProcResults = await _ralreRoRepository.VotingGetUsersResults.ExecuteStoredProcedure("pobierz_glosy_do_odpowiedzi", item.Id.Value).AsNoTracking().ToListAsync();
                    
                        foreach (var add in getExecProcResults)
                        {
                            // Each voter row takes its Response from the option text rather than
                            // from the procedure row, and is marked as not excluded.
                            users.Add(new VotingUsers()
                            {
                                FirstName = add.imie,
                                LastName = add.nazwisko,
                                UserId = add.id,
                                Response = (short)ParseStringAnswerToEnumResults(item.Option),
                                ResponseId = item.Id,
                                Option = (int)add.opcja,
                                Excluded = false
                            });
                        }
                    }
                }
                // Sorting by ResponseId groups the voters by the option they chose.
                summary.users = users.OrderBy( x => x.ResponseId).ToList();
            }

            // Options are returned in Id order, replacing the Widoczna order used while loading.
            summary.options = summary.options.OrderBy(x => x.Id).ToList();
            return summary;
        }

        /// <summary>
        /// Matches each user with their voices by Uid and returns one entry per voice, or one entry
        /// for a user with no voice. A user with zero or one voice is updated in place and returned
        /// as the same object. A user with several voices is replaced by new copies, one per voice,
        /// each carrying that voice's Opcja and Gadmin.
        /// </summary>
        private List<VotingUsers> GetParsedVotes(IEnumerable<VotingUsers> users, IEnumerable<GlosowaniaOdpowiedziGlosy> currentVoices, List<GlosowaniaOdpowiedzi> availableAnswers, VotingInteractiveDTO votingData)
        {
            List<VotingUsers> toReturn = new List<VotingUsers>();
            foreach (var user in users)
            {
                var allUserVoices = currentVoices.Where(voice => voice.Uid == user.UserId).ToList();
                if (allUserVoices != null && allUserVoices.Count() > 0)
                {
                    if (allUserVoices.Count() > 1)
                    {
                        //Więcej niż 1 głos
                        foreach (var userVote in allUserVoices)
                        {
                            // Each copy starts with LackAwensers and ResponseId 0; only a public
                            // vote replaces these with the chosen answer.
                            var votingUser = new VotingUsers()
                            {
                                FirstName = user.FirstName,
                                LastName = user.LastName,
                                Presence = user.Presence,
                                UserId = user.UserId,
                                Response = (short)VotingAnswerEnum.LackAwensers,
                                ResponseId = 0,
                                Option = (int)userVote.Opcja,
                                Gadmin = userVote.Gadmin
                            };

                            if (votingData.IsPublic)
                            {
                                // SingleOrDefault throws if two available answers share an Id; a
                                // voice whose answer is not among them is flagged as
                                // MissingOption.
                                var foundAnser = availableAnswers.SingleOrDefault(ans => ans.Id == userVote.Odpowiedz);

                                if (foundAnser != null)
                                {
                                    votingUser.Response = (short)ParseStringAnswerToEnumResultsDuringVotting(foundAnser.Wybor);
                                    votingUser.ResponseId = foundAnser.Id;
                                }
                                else
                                {
                                    votingUser.Response = (short)VotingAnswerEnum.MissingOption;
                                    votingUser.ResponseId = 0;
                                }
                            }

                            toReturn.Add(votingUser);
                        }
                    }
                    else
                    {
                        //1 głos
                        user.Response = (short)VotingAnswerEnum.LackAwensers;
                        // With a single voice, the object passed in is modified directly rather
                        // than copied.
                        user.Option = (int)allUserVoices[0].Opcja;
                        user.Gadmin = allUserVoices[0].Gadmin;

                        if (votingData.IsPublic)
                        {
                            var foundAnser = availableAnswers.SingleOrDefault(ans => ans.Id == allUserVoices[0].Odpowiedz);

                            if (foundAnser != null)
                            {
                                user.Response = (short)ParseStringAnswerToEnumResultsDuringVotting(foundAnser.Wybor);
                                user.ResponseId = foundAnser.Id;
                            }
                            else
                            {
                                user.Response = (short)VotingAnswerEnum.MissingOption;
                                user.ResponseId = 0;
                            }
                        }
                        else
                        {
                            // In a non-public vote, the answer is looked up only to detect a voice
                            // that points at no known answer. Otherwise the response stays
                            // LackAwensers and ResponseId keeps its incoming value.
                            var foundAnser = availableAnswers.SingleOrDefault(ans => ans.Id == allUserVoices[0].Odpowiedz);
                            if (foundAnser == null)
                            {
                                //Wystąpił błąd
                                user.Response = (short)VotingAnswerEnum.MissingOption; // Nie znaleziono opcji
                            }
                        }

                        toReturn.Add(user);
                    }
                }
                else
                {
                    // A user with no voice keeps their other fields and is marked LackVote.
                    user.Response = (short)VotingAnswerEnum.LackVote;
                    toReturn.Add(user);
                }
            }
            return toReturn;
        }

        /// <summary>
        /// Trimming and invariant uppercasing let padded or lowercase text match: " tak " becomes
        /// "TAK" and maps to For. A null answer throws at Trim, and unrecognised text maps to
        /// Unknow.
        /// </summary>
        private VotingAnswerEnum ParseStringAnswerToEnum(string answer)
        {
            answer = answer.Trim().ToUpperInvariant();
            switch (answer)
            {
                case "ZA":
                case "TAK":
                    return VotingAnswerEnum.For;

                case "NIE":
                case "PRZECIW":
                    return VotingAnswerEnum.Against;

                // Both spellings are accepted: with Polish letters and without them.
                case "WSTRZYMUJĘ SIĘ":
                case "WSTRZYMUJE SIE":
                case "NIE WIEM":
                    return VotingAnswerEnum.Abstain;

                default:
                    return VotingAnswerEnum.Unknow;
            }
        }

        /// <summary>
        /// Extends the same matching with labels for no vote, exclusion and absence, since it is
        /// applied to the summary's option texts; any other text maps to Unknow.
        /// </summary>
        private VotingAnswerEnum ParseStringAnswerToEnumResults(string answer)
        {
            answer = answer.Trim().ToUpperInvariant();
            switch (answer)
            {
                case "BRAK GŁOSU":
                    return VotingAnswerEnum.LackVote;

                case "WYŁĄCZENIA Z GŁOSOWANIA":
                    return VotingAnswerEnum.ExcludedUser;

                case "NIEOBECNI":
                case "NIEOBECNY":
                    return VotingAnswerEnum.Absent;

                case "ZA":
                case "TAK":
                    return VotingAnswerEnum.For;

                case "NIE":
                case "PRZECIW":
                    return VotingAnswerEnum.Against;

                case "WSTRZYMUJĘ SIĘ":
                case "WSTRZYMUJE SIE":
                case "NIE WIEM":
                    return VotingAnswerEnum.Abstain;

                default:
                    return VotingAnswerEnum.Unknow;
            }
        }

        /// <summary>
        /// Matches the same labels as ParseStringAnswerToEnumResults and differs only in returning
        /// HiddenVote for unmatched text. GetParsedVotes calls it for answers found in public
        /// votes.
        /// </summary>
        private VotingAnswerEnum ParseStringAnswerToEnumResultsDuringVotting(string answer)
        {
            answer = answer.Trim().ToUpperInvariant();
            switch (answer)
            {
                case "BRAK GŁOSU":
                    return VotingAnswerEnum.LackVote;

                case "WYŁĄCZENIA Z GŁOSOWANIA":
                    return VotingAnswerEnum.ExcludedUser;

                case "NIEOBECNI":
                case "NIEOBECNY":
                    return VotingAnswerEnum.Absent;

                case "ZA":
                case "TAK":
                    return VotingAnswerEnum.For;

                case "NIE":
                case "PRZECIW":
                    return VotingAnswerEnum.Against;

                case "WSTRZYMUJĘ SIĘ":
                case "WSTRZYMUJE SIE":
                case "NIE WIEM":
                    return VotingAnswerEnum.Abstain;

                default:
                    return VotingAnswerEnum.HiddenVote;
            }
        }

        #endregion
    }
}
