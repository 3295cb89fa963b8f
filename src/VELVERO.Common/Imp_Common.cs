/*
 * Extracts keyword lists from an HTML page's head section and picks a category text from a
 * description dictionary, with the title as fallback. Both methods are reached through the single
 * static Instance, since the constructor is private.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using Inf_CS=Inf_Common;

using Sy;


namespace VELVERO
{
    public class Imp_Common:Inf_CS.INF_Common
    {
        private Imp_Common()
        {
        }

        /*
        返回空：有问题；
        返回非空，但Count为0，表示没有问题; 
        */
        public List<string> GetKeywordsFromHtmlPage(string _HtmlPage)
        {
            Sy.String _Str_HtmlPage = _HtmlPage;

            if (!string.IsNullOrEmpty(_Str_HtmlPage))
            {
                string[] _Array_Head = new string[] { "<head>", "<Head>" };
                string[] _Array_HeadEnd = new string[] { "</head>", "</Head>"};
                // Only the lowercase and capitalised tag spellings are checked, so a page with
                // "<HEAD>" or a tag carrying attributes such as "<head lang=...>" yields null.
                if (!_Str_HtmlPage.ContainsOne(_Array_Head))
                {
                    return null;
                }

                Sy.String _Str_Head = _Str_HtmlPage.Mid(_Array_Head, _Array_HeadEnd);
                
                string[] _Array_Keywords = new string[]{"\"keywords\"","\"Keywords\""};

                if (!_Str_Head.ContainsOne(_Array_Keywords))
                {
                    return null;
                }

               
               // Takes the piece SplitEx gives at index 1, splits it on double quotes and keeps
               // element 1. If that piece reads ` content="a, b">`, the split gives "a, b". With
               // fewer than two quote-separated parts, ElementAtOrDefault returns null.
               string _Str_Keywords= _Str_Head.SplitEx(_Array_Keywords, 1, StringSplitOptions.None).Split(new char[] { '"' }).ElementAtOrDefault(1);

               //如果Keywords正好也为空
               if (string.IsNullOrEmpty(_Str_Keywords))
               {
                   return null;
               }

               // Empty entries are kept, so "a,,b" produces an empty string in the middle of the
               // list.
               List<string> _List_Keywords = _Str_Keywords.Split(new char[] { ',' }).ToList();



               for (int i = 0; i < _List_Keywords.Count; i++)
               {
                   // Only spaces are trimmed: " b" becomes "b", but tabs or line breaks stay.
                   _List_Keywords[i] = _List_Keywords[i].TrimStart(new char[] { ' ' }).TrimEnd(new char[] { ' ' });
                   _List_Keywords[i] = Sy.Text.Encode.RemoveEscape_Java(_List_Keywords[i]);

               }

               return _List_Keywords;

            }
            return null;

        }


        public string GetCategoryDetail(Dictionary<string, string> Description, string Title)
        {
            string _Str_CategoryDetail;

            #region
            if (Description != null && Description.Count > 0)
                {
                    // A key qualifies if it contains any of the four category words anywhere in
                    // it.
                    List<string> _Keys = Description.Keys.Where(x => x.Contains("种类") || x.Contains("样式") || x.Contains("分类") || x.Contains("风格")).ToList();

                    if (_Keys.Count > 0)
                    {
                        string _Str_Value = "";

                        // Every matching key overwrites _Str_Value, so the value of the last match
                        // in dictionary order wins.
                        foreach (string item in _Keys)
                        {
                            _Str_Value = Description[item];
                        }

                        _Str_CategoryDetail = _Str_Value;
                    }
                    else
                    {
                        //不含有 “种类” “样式” “分类” 等，直接取第一个
                        _Str_CategoryDetail = Description.Values.ToList()[0];
                    }
                }
            #endregion
            else
                {
                    //没有描述表---返回标题
                    _Str_CategoryDetail = Title;
                }

            return _Str_CategoryDetail;
        }


        static public readonly Imp_Common Instance = new Imp_Common();
    }
}
