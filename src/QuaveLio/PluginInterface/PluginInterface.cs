/*
 * Declares plain data carriers for categories, catalog items and playable entries, plus two
 * interfaces linking a plugin to its host. Items nest PlayInfo arrays for video and episode lists.
 * A plugin exposes a settable Host, and every Feedback call passes the plugin, so one host can
 * serve several.
 */
using System;
using System.Collections.Generic;

namespace QuaveLio.PluginInterface
{
	public class CataInfoType
    {
		public string Id;
		public string Name;
		public string Parent;
		public string Flag;
    }

	public class ItemInfo
    {
        public string Id;
		public string CataId;
		public string Name;
		public string ImgFile;
		public string ImgFile2;
		public string Url;
		public string Recommend;
		/// <summary>
		/// Vote and ItemCount are the only numeric fields; sizes and dates are kept as text.
		/// </summary>
		public int Vote;
		public string WinSize;
		public string FileSize;
		public string Introduction;
		public string UseMethod;
		public string Favor;
		public string History;
		public string Recently;
		public string DeployDate;
		public string Author;
		public string Remark;

		public string Zhuyan;//电影
		public string Daoyan;
		public string Urls;

		public string VideoType;
		public string VideoYear;
		public string VideoArea;
		/// <summary>
		/// Without initializers these arrays start as null, not empty.
		/// </summary>
		public PlayInfo[] VideoUrls;

		public PlayInfo[] TvJiPlays;
		public int ItemCount;
    }

    public class PlayInfo
    {
        public string Id;
        public string Image;
        public string Url;
    }

	public interface IPlugin
	{
        IPluginHost Host { get; set; }

        string Id { get; }
		string Name { get; }
		string Version { get; }

        int ItemCount { get; }
        int PageItemCount { get; }
        string ItemsHtml { get; }

        List<ItemInfo> ItemRequest { get; }

        void RequestGet(int type, string appId, string text, int startPage);

        string GetItemHtml(ItemInfo item, int idx, string sc);
        
        /// <summary>
        /// IPlugin does not extend IDisposable, so a using block cannot call this.
        /// </summary>
        void Dispose();
	}

    public interface IPluginHost
    {
        void Feedback(string Feedback, IPlugin Plugin);
    }
}
