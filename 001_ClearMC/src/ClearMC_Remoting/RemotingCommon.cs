/*
 * Buffers objects in one static list shared by every instance and returns them as a drained
 * snapshot, so each item is read once.
 */
using System;
using System.Collections.Generic;

namespace ClearMC.ClearMC_Remoting
{
    public class RemotingCommon : MarshalByRefObject
    {
        private static List<object> _dataList = new List<object>();

        public void AddData(object data)
        {
            lock (_dataList)
            {
                _dataList.Add(data);
            }
        }

        public object[] GetData()
        {
            object[] result;
            lock(_dataList)
            {
                result = _dataList.ToArray();
                // Clearing under the same lock means a concurrent AddData can't be lost between
                // copy and clear.
                _dataList.Clear();
            }

            return result;
        }
    }

    public enum RemotingChannelType
    {
        HTTP, TCP, IPC, TCPTextMessage, TCPBinary, Both
    }
}
