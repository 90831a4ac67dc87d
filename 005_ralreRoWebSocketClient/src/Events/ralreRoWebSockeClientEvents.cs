/*
 * Exposes the client's events to callers: consumers subscribe to the public events, and the client
 * raises them by calling the internal Handler methods while parsing server commands. Each Handler
 * runs subscribers synchronously with the client's sender and args, so an exception in a
 * subscriber propagates back into the client's call.
 */
using ralreRo.WebSocketClient.Enums;
using ralreRo.WebSocketClient.Events.Args;
using System;

namespace ralreRo.WebSocketClient.Events
{
    /// <summary>
    /// klasa reprezentuj¹ca zdarzenia dzia³ania elementu websocket - s³u¿y do ³atwego udostêpniania tych zdarzeñ na zewn¹trz klasy
    /// </summary>
    public class ralreRoWebSockeClientEvents
    {
        /// <summary>
        /// Raised only after the client has emitted viewerconsole with its Rid, not as soon as the
        /// socket opens.
        /// </summary>
        public event EventHandler<SocketConnectedArgs> SocketConnected;
        public event EventHandler<SocketDisconnectedArgs> SocketDisconnected;
        public event EventHandler<VoteStartRequestArgs> VoteStartRequest;
        public event EventHandler<VoteResultRequestArgs> VoteResultRequest;
        public event EventHandler<VoteCancelRequestArgs> VoteCancelRequest;
        public event EventHandler<CheckQuorumStartArgs> CheckQuorumStart;
        public event EventHandler<GetActiveUsersArgs> GetActiveUsers;
        /// <summary>
        /// Not raised when the parsed user id is 0; the client logs a warning instead.
        /// </summary>
        public event EventHandler<DiscussionListChangedArgs> DiscussionListChanged;
        /// <summary>
        /// Gets any command without a known keyword; keywords are substring matches checked in a
        /// fixed order, so the first match wins.
        /// </summary>
        public event EventHandler<UnknownCommandArgs> UnknownCommand;


        internal void HandlerSocketConnected(object sender, SocketConnectedArgs Args)
        {
            // The null-conditional invoke reads the delegate once, so a subscriber leaving
            // mid-call cannot cause a null reference.
            SocketConnected?.Invoke(sender, Args);
        }

        internal void HandlerSocketDisconnected(object sender, SocketDisconnectedArgs args)
        {
            SocketDisconnected?.Invoke(sender, args);
        }

        internal void HandlerVoteStartRequest(object sender, VoteStartRequestArgs args)
        {
            VoteStartRequest?.Invoke(sender, args);
        }

        internal void HandlerVoteResultRequest(object sender, VoteResultRequestArgs args)
        {
            VoteResultRequest?.Invoke(sender, args);
        }

        internal void HandlerVoteCancelRequest(object sender, VoteCancelRequestArgs args)
        {
            VoteCancelRequest?.Invoke(sender, args);
        }

        internal void HandlerGetActiveUsers(object sender, GetActiveUsersArgs args)
        {
            GetActiveUsers?.Invoke(sender, args);
        }

        internal void HandlerDiscussionListChanged(object sender, DiscussionListChangedArgs args)
        {
            DiscussionListChanged?.Invoke(sender, args);
        }

        internal void HandlerUnknownCommand(object sender, UnknownCommandArgs args)
        {
            UnknownCommand?.Invoke(sender, args);
        }

        internal void HandlerCheckQuorumStart(object sender, CheckQuorumStartArgs args)
        {
            CheckQuorumStart?.Invoke(sender, args);
        }
    }
}
