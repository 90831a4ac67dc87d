/*
 * Groups the client's event families under one object.
 */
using ralrero.client.Events.Discussion;

namespace ralrero.client.Events
{
    public class ralreRoClientEvents
    {
        private ralreRoClientDiscussionEvents _discussion = new ralreRoClientDiscussionEvents();
        /// <summary>
        /// A null assignment installs a fresh instance, so Discussion is never null, but handlers
        /// attached to the replaced instance stop receiving events.
        /// </summary>
        public ralreRoClientDiscussionEvents Discussion { get => _discussion; set { if (value == null) _discussion = new(); else _discussion = value; } }
    }
}
