/*
 * Picks a server that accepts connections, trying the requested group first and then the other
 * groups. GetServer orders the group keys and shuffles the servers inside each group with
 * GetRandServerArray. It then probes them one by one through ConnectionService.TestServer until
 * one connects. Each probe can take up to 300 milliseconds, so a long run of unreachable servers
 * adds up.
 */
using PluginInterface.VO;
using System;
using System.Collections.Generic;

namespace PluginInterface.Service
{
    public class RandSelectService
    {
        #region 获取可用的服务器信息


        /// <summary>
        /// 获取可用的服务器信息
        /// </summary>
        /// <param name="serverInfoDictionary">服务器信息集合</param>
        /// <param name="num">业务类型</param>
        /// <returns></returns>
        public static ServerInfoVO GetServer(Dictionary<int, List<ServerInfoVO>> serverInfoDictionary, int num)
        {
            if ( serverInfoDictionary == null) throw new ArgumentException("获取可用的服务器信息出错，错误原因：serverInfoDictionary为null！！！");

            // The requested num goes first even when the dictionary lacks it. The other keys
            // follow in the dictionary's enumeration order, with num skipped so that group is not
            // tried twice.
            List<int> keys = new List<int>();
            keys.Add(num);
            foreach (KeyValuePair<int, List<ServerInfoVO>> keyValue in serverInfoDictionary)
            {
                if (keyValue.Key == num) continue;
                keys.Add(keyValue.Key);
            }

            bool isConn = false;
            ServerInfoVO conServerInfoVO = null;
            for (int i = 0; i < keys.Count; i++)
            {
                // This skips the requested num when the dictionary has no such group.
                if (!serverInfoDictionary.ContainsKey(keys[i])) continue;
                List<ServerInfoVO> serverInfoList = serverInfoDictionary[keys[i]];
                int maxConnCount = serverInfoList.Count;

                int[] serverArray = GetRandServerArray(maxConnCount);//获取随机服务器数组
                for (int j = 0; j < maxConnCount; j++)
                {
                    int index = serverArray[j];
                    ServerInfoVO serverInfoVO = serverInfoList[index];
                    isConn = ConnectionService.TestServer(serverInfoVO);
                    // The last server tried is kept even when its probe fails. When nothing
                    // connects, the result is that failed server rather than null; null comes back
                    // only when no group holds any server.
                    conServerInfoVO = serverInfoVO;
                    if (isConn) break;
                }
                if (isConn) break;
            }
     
            return conServerInfoVO;
        }

        /// <summary>
        /// Returns the indices 0 to maxConnCount-1 in random order by swapping each position, from
        /// the end, with a random position at or before it. For example, with 3 servers, [0,1,2]
        /// with picks 0 then 1 becomes [2,1,0]. A count of 0 gives an empty array.
        /// </summary>
        private static int[] GetRandServerArray(int maxConnCount)
        {
            int[] result = new int[maxConnCount];
            for (int j = 0; j < maxConnCount; j++)
            {
                result[j] = j;
            }
            Random rand = new Random();
            for (int j = maxConnCount - 1; j > 0; j--)
            {
                int index = rand.Next(j + 1);

                if (index != j)
                {
                    int temp = result[j];
                    result[j] = result[index];
                    result[index] = temp;
                }
            }
            return result;
        }

        #endregion
    }
}
