/*
 * Exposes public discussion events with internal raise methods that ralreRoRealTime calls from its
 * SignalR callbacks. Each raise method forwards its sender and argument unchanged to the attached
 * handlers.
 */
using ralrero.client.Events.Discussion.Args;

namespace ralrero.client.Events.Discussion
{
    public class ralreRoClientDiscussionEvents
    {
        public event EventHandler<StartSpeechArg>? StartSpeech;
        /// <summary>
        /// The null-conditional invoke makes raising a no-op when nothing is subscribed.
        /// </summary>
        internal void HandlerStartSpeech(object sender, StartSpeechArg e) => StartSpeech?.Invoke(sender, e);

        public event EventHandler<EndSpeechArg>? EndSpeech;
        internal void HandlerEndSpeech(object sender, EndSpeechArg e) => EndSpeech?.Invoke(sender, e);

        public event EventHandler<VoiceListChangedArg>? VoiceListChanged;
        internal void HandlerVoiceListChanged(object sender, VoiceListChangedArg e) => VoiceListChanged?.Invoke(sender, e);
    }
}
