using System;

namespace Alvovia.CnDraw.Events
{
    /// <summary>イベントハンドラインターフェース</summary>
    public interface IEventHandler
    {
        /// <summary>デリゲートを返します</summary>
        Delegate[] GetDelegates();
    }
}
