/*
 * Tracks one listing upload through a chain of feed stages, each stage held in a Session with its
 * feed mission id and progress weight. A static table maps each in-progress result value to the
 * Session call that polls that stage. Update keeps dispatching on the current result until a step
 * leaves it unchanged or NeedUpdate turns false, logging each step. If the result moved, Update
 * pushes the JSON form and the numeric result through the supplied callback. TarckReport rebuilds
 * a Report from JSON.
 */
using System;
using System.Collections.Generic;
using System.Net.Mail;
using Sy.Data;
using ThreadState = System.Threading.ThreadState;
using Inf_Amazon;
using System.Threading;
using Mod_GlobalVariables;
using System.IO.Compression;
using System.Xml.Serialization;
using Inf_Collecting;

namespace Imp_Amazon
{
    public class Report : JsonObject<Report>, INF_Report
    {
        /// <summary>
        /// Every value NeedUpdate admits must have an entry here, or the lookup in Update throws
        /// KeyNotFoundException.
        /// </summary>
        static readonly Dictionary<INF_Mws.Result, Func<Report, INF_Mws.Result>> AllProgress = new Dictionary<INF_Mws.Result, Func<Report, INF_Mws.Result>>();
        static Report()
        {
            // Entries come in pairs: each "正在提交" value polls feed status through GetInvokeUpload,
            // and the following "提交成功" value reads the submission result through
            // GetInvokeAmazonUpload on the same Session.
            AllProgress.Add(INF_Mws.Result.Amazon正在提交产品文件, r => r.Parent.GetInvokeUpload(r));
            AllProgress.Add(INF_Mws.Result.亚马逊文件提交成功, r => r.Parent.GetInvokeAmazonUpload(r));
            AllProgress.Add(INF_Mws.Result.Amazon正在提交属性文件, r => r.Childs.GetInvokeUpload(r));
            AllProgress.Add(INF_Mws.Result.亚马逊文件属性提交成功, r => r.Childs.GetInvokeAmazonUpload(r));
            AllProgress.Add(INF_Mws.Result.Amazon正在提交库存文件, r => r.Inventory.GetInvokeUpload(r));
            AllProgress.Add(INF_Mws.Result.亚马逊文件库存提交成功, r => r.Inventory.GetInvokeAmazonUpload(r));
            AllProgress.Add(INF_Mws.Result.Amazon正在提交价格文件, r => r.UpPrice.GetInvokeUpload(r));
            AllProgress.Add(INF_Mws.Result.亚马逊文件价格提交成功, r => r.UpPrice.GetInvokeAmazonUpload(r));
            AllProgress.Add(INF_Mws.Result.Amazon正在提交图片文件, r => r.Pics.GetInvokeUpload(r));
            AllProgress.Add(INF_Mws.Result.亚马逊文件图片提交成功, r => r.Pics.GetInvokeAmazonUpload(r));
            AllProgress.Add(INF_Mws.Result.Amazon正在提交配对文件, r => r.Relation.GetInvokeUpload(r));
            AllProgress.Add(INF_Mws.Result.亚马逊文件配对提交成功, r => r.Relation.GetInvokeAmazonUpload(r));
        }
        public Session Parent;
        public Session Childs;
        public Session Inventory;
        public Session UpPrice;
        public Session Pics;
        public Session Relation;
        public Imp_ShopInfo shop;
        public INF_Mws.Result result;
        public string Title { get; set; }
        public string Price { get; set; }
        public int Count { get { return ChildsSku != null ? ChildsSku.Count : 0; } }
        public string UIresult { get { return result.ToString(); } }
        public string ParentSku;
        public List<string> ChildsSku;
        public int ProgressValue { get; set; }
        /// <summary>
        /// Negative results are failures set by GetInvokeAmazonUpload, and values at or past 同步完成
        /// are finished, so neither is polled again.
        /// </summary>
        public bool NeedUpdate
        {
            get
            {
                if(result < 0) return false;
                return result < INF_Mws.Result.同步完成;
            }
        }
        public StateColor Color
        {
            get
            {
                if(result == INF_Mws.Result.同步完成) return StateColor.Green;
                // States past completion or negative show red, completion shows green and
                // anything still running shows yellow.
                if(result > INF_Mws.Result.同步完成 || result < 0) return StateColor.Red;
                return StateColor.Yellow;
            }
        }
        public DateTime Time { get; set; }
        /// <summary>
        /// Returns true only when the result differs from its value on entry, which is also the
        /// only case where EditServerData is called.
        /// </summary>
        public bool Update(LogSub Log,Func<string,int,bool> EditServerData)
        {
            var entryResult = result;
            while (NeedUpdate)
            {
                var last = result;
                result = AllProgress[result](this);
                Log(result.GetDescription());
                // A stage whose feed is still running returns the same value, so breaking here
                // stops repeated polls in one call.
                if (last == result)
                {
                    break;
                }
            }
            var changed = entryResult != result;
            if (changed) EditServerData(ToJson(),(int)result);
            return changed;
        }
    }
    

    public class Session
    {
        public Session() { }
        public Session(string feedMissionId, int progress)
        {
            Progress = progress;
            FeedMissionId = feedMissionId;
        }
        public int Progress;
        public string FeedMissionId;
        public object Cause;
        public bool IsDowned = false;
        public bool IsSucceed = false;
        public INF_Mws.Result GetInvokeUpload(Report r)
        {
            var FeedState = MWS.UpdateResult(FeedMissionId, r.shop, r.Time);
            if(FeedState == "_DONE_")
            {
                IsDowned = true;
                // Moves from a "正在提交" value to the next enum value, which AllProgress dispatches
                // to GetInvokeAmazonUpload.
                r.result++;
            }
            return r.result;
        }
        public INF_Mws.Result GetInvokeAmazonUpload(Report r)
        {
            var message = string.Empty;
            if (MWS.GetSubmitResult(FeedMissionId, out message, r.shop))
            {
                IsSucceed = true;
                r.ProgressValue += Progress;
                // The jump size decides which stage runs next: with Progress 60 or 20 a result
                // value v becomes v+5, otherwise v+2.
                if (Progress == 60 || Progress == 20)
                {
                    r.result += 5;
                }
                else
                {
                    r.result += 2;
                }
            }
            else
            {
                // Negation records failure while keeping the stage as its absolute value; for
                // example 4 becomes -4, so NeedUpdate is false and Color is red.
                r.result = (INF_Mws.Result)((int)r.result * -1);
            }
            return r.result;
        }
    }

	public class TarckReport : SingletonObject<TarckReport>, INF_TarckReport
	{
		public INF_Report Analysis(string Json)
		{
			return JsonOtherObject<Report>.DeserializeSafety(Json);
		}
	}
}
