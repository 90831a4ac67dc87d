/*
 * Real-time link to a session's group; its Events expose notifications such as
 * Discussion.StartSpeech.
 */
using ralrero.client.Events;

namespace ralrero.client.ResourceServices.Interfaces;

public interface IeSesjaRealTime
{
    ralreRoClientEvents Events { get; set; }
    Task Connect(int? sessionId);
    Task Disconnect(int? sessionId);
}
