using System;

namespace MiroTia
{
    public class DayClickArgs : EventArgs
    {
        private string _name;
        private string _daymes;

        /// <param name="ea"> ベントソースの EventArgs クラスまたは派生元から取得したオブジェクト。 </param>
        /// <param name="name"> 処理名 </param>
        /// <param name="daymes"> クリック場所(この場合が日).</param>
        public DayClickArgs(EventArgs ea, string name, string daymes)
        {
            _name = name;
            _daymes = daymes;
        }

        public string Name
        {
            get { return _name; }
        }

        public string DayMes
        {
            get { return _daymes; }
        }
    }
}
