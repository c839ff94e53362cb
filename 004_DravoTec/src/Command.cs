/*
 * Holds one command's id, payload and progress for a panel link. Only WorkingStatus can be set
 * from outside, so the id and data come from the constructor alone, and Close is the only way to
 * return them to the state a new Command starts in.
 */
using System.Collections.Generic;

namespace DravoTec
{
    /// <summary>
    /// A command queued to a panel link; Close resets it to an empty, closed command.
    /// </summary>
    public class Command
    {
        public CommandId Id { get; private set; } = CommandId.None;
        public string Txt { get; private set; } = "";
        public List<byte> Data { get; private set; } = new List<byte>();
        public List<byte> DataInfo { get; private set; } = new List<byte>();
        public CommandWorkingStatus WorkingStatus { get; set; } = CommandWorkingStatus.Closed;

        public Command()
        {
        }

        public Command(CommandId id, List<byte> data)
        {
            Id = id;
            Data = data ?? new List<byte>();
        }

        public void Close()
        {
            WorkingStatus = CommandWorkingStatus.Closed;
            Id = CommandId.None;
            Txt = "";
            // Close assigns new lists rather than clearing the old ones, so a list read from Data
            // before Close keeps its bytes.
            Data = new List<byte>();
            DataInfo = new List<byte>();
        }
    }
}
