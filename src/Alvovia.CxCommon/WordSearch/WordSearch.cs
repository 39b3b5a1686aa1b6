/*
 * Searches a document's pages, layers and text or list objects against a SearchParameter. Search
 * walks each page's index range and adds every hit, tagged with where it was found, to a result
 * list that the instance keeps. FindSearchText stops at the first object that returns any hit.
 * Both methods reset the stop flag and raise Searching once per outer iteration, before checking
 * the flag, so a handler can set Stop to end the loop. Both also wrap their reading in
 * ReadContinuousStart and ReadContinuousEnd, with the end call in finally.
 */
using System;

namespace Alvovia.CxCommon.WordSearch{

	/// <summary>
	/// 文字列を検索するクラスです
	/// </summary>
	internal class WordSearch{
		/// <summary>
		///  検索中のイベントのデリゲートです
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		public delegate void SearchingEventHandler(object sender, EventArgs e);
	     
		/// <summary>
		/// 検索中のイベントです
		/// </summary>
		public event SearchingEventHandler Searching;

		private bool stopFlg = false;
		
		/// <summary>
		/// Search never clears this at the start, so repeated calls append and return the total
		/// count from all of them.
		/// </summary>
		private SearchDataList list=new SearchDataList();
		/// <summary>
		/// 検索結果を返します
		/// </summary>
		public SearchDataList SearchDataList{
			get{
				return list;}
		}

		/// <summary>
		/// 処理を停止します
		/// </summary>
		public bool Stop{
			get{
				return stopFlg;}
			set{
				stopFlg = value;}
		}

		/// <summary>
		/// コンストラクタです
		/// </summary>
		public WordSearch(){
		}

		/// <summary>
		/// デストラクタです
		/// </summary>
		~WordSearch(){
			list.Clear();
		}

		/// <summary>
		/// 工事図からテキスト文字を検索します
		/// </summary>
		/// <param name="parameter">検索の条件</param>
		/// <param name="documentIO">検索する工事図</param>
		/// <param name="viewIndex">工事図ウィンドウのインデックス</param>
		/// <returns>見つかった件数</returns>
		public int Search(SearchParameter parameter, Alvovia.CxCommon.CoReportsFile.DocumentIO documentIO, int viewIndex){
			try{
				// Clears a Stop left over from an earlier run, which would otherwise end the loop
				// on its first pass.
				stopFlg = false;

				documentIO.ReadContinuousStart();

				int i, j, k;
				for(i=0;i<documentIO.AllPages;i++){
					if(Searching != null){
						Searching(this, new EventArgs());}					
					if(stopFlg){
						break;}

					Alvovia.CxCommon.CoReportsFile.PageInfo pageInfo = documentIO.GetPageInfo(i);

					// Each page covers the inclusive range startIndex..endIndex of documentIO
					// entries, so a page with start 3 and end 5 searches entries 3, 4 and 5.
					for(j=pageInfo.startIndex; j<=pageInfo.endIndex; j++){
						Alvovia.CxCommon.Fed.CxFedObject fedObject = documentIO[j];
						foreach(Alvovia.CxCommon.Fed.CxPage page in fedObject.PageList){
							foreach(Alvovia.CxCommon.Fed.CxLayer layer in page.LayerList){
								// Only layers that are visible at print are searched here.
								if(layer.VisibleAtPrint){
									foreach(Alvovia.CxCommon.Fed.Object.CxObject obj in layer.ObjectList){
										// Objects that are neither CxText nor CxList leave this
										// null and are skipped.
										System.Collections.ArrayList searchArrayList = null;

										if(obj is Alvovia.CxCommon.Fed.Object.CxText){
											searchArrayList = ((Alvovia.CxCommon.Fed.Object.CxText)obj).Search(parameter);}
										else if(obj is Alvovia.CxCommon.Fed.Object.CxList){
											searchArrayList = ((Alvovia.CxCommon.Fed.Object.CxList)obj).Search(parameter);}

										if(searchArrayList != null){
											for(k=0; k<searchArrayList.Count; k++){
												SearchData sData = (SearchData)searchArrayList[k];
												// PageIndex comes from the object's own Index, while
												// PageNo is the outer page counter i.
												sData.PageIndex = fedObject.Index;
												sData.ViewIndex = viewIndex;
												sData.PageNo = i;
												list.Add(sData);
											}
											// The SearchData entries are already in list, so
											// clearing this returned list empties only the list
											// itself.
											searchArrayList.Clear();
										}
									}									
								}
							}
						}
					}
				}

			}
			catch{
				// Any exception discards every result, including those from earlier calls, so the
				// method returns 0.
				list.Clear();
			}
			finally{
				documentIO.ReadContinuousEnd();}

			return list.Count;
		}

		/// <summary>
		/// 指定したテキスト文字が検索出来るかどうか調べる
		/// </summary>
		/// <param name="parameter"></param>
		/// <param name="documentIO"></param>
		/// <param name="searchAllLayer"></param>
		/// <returns></returns>
		public bool FindSearchText(SearchParameter parameter, Alvovia.CxCommon.CoReportsFile.DocumentIO documentIO, bool searchAllLayer){
			try{
				stopFlg = false;

				documentIO.ReadContinuousStart();

				int i;
				// Unlike Search, this walks documentIO entries by Count directly rather than
				// through page ranges.
				for(i=0;i<documentIO.Count;i++){
					if(Searching != null){
						Searching(this, new EventArgs());}					
					if(stopFlg){
						break;}

					Alvovia.CxCommon.Fed.CxFedObject fedObject = documentIO[i];
					foreach(Alvovia.CxCommon.Fed.CxPage page in fedObject.PageList){
						foreach(Alvovia.CxCommon.Fed.CxLayer layer in page.LayerList){
							// With searchAllLayer true, layers hidden at print are searched as
							// well.
							if(searchAllLayer || layer.VisibleAtPrint){
							  foreach(Alvovia.CxCommon.Fed.Object.CxObject obj in layer.ObjectList){
									System.Collections.ArrayList searchArrayList=null;
									if(obj is Alvovia.CxCommon.Fed.Object.CxText){
										searchArrayList = ((Alvovia.CxCommon.Fed.Object.CxText)obj).Search(parameter);}
									else if(obj is Alvovia.CxCommon.Fed.Object.CxList){
										searchArrayList = ((Alvovia.CxCommon.Fed.Object.CxList)obj).Search(parameter);}

									if(searchArrayList != null){
										if(searchArrayList.Count > 0){
											searchArrayList.Clear();

											// Returning here still runs the finally block, so
											// ReadContinuousEnd is called.
											return true;
										}
									}
								}
							}
						}
					}
				}

			}
			catch{
			}
			finally{
				documentIO.ReadContinuousEnd();}

			// Reached when nothing matched, when Stop ended the loop, or when the empty catch
			// swallowed an exception.
			return false;
		}
	}
}
