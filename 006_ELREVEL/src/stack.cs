/*
 * Holds strings in slots flagged as pending and hands them out through pop, which scans circularly
 * from the slot after the last one popped. push reuses the first slot whose string has already
 * been popped before growing the lists, so body and pending always keep the same length. When pop
 * finds nothing pending, it clears both lists and returns "", which cannot be told apart from a
 * pushed empty string.
 */
using System.Collections.Generic;

namespace ELREVEL
{
    public class stack
    {
        /// <summary>
        /// Position where pop starts its next scan; -1 means nothing has been pushed since
        /// construction or the last reset.
        /// </summary>
        private int currentIndex;
        private List<string> body = new List<string>();
        private List<bool> pending = new List<bool>();

        public stack() // 初期化 Clear
        {
            body.Clear();
            pending.Clear();
            currentIndex = -1;
        }

        public void push(string st) // 新たなStringを追加するの出口
        {
            // 一番目のめあて
            // -------------
            if (body.Count==0)
            {
                body.Add(st);
                pending.Add(true);
            }
            // 一番目の以外
            // ------------
            else
            {
                int minus1bIndex = -1;
                for (int i = 0; i < body.Count;i++ )
                {
                    if(!pending[i]) // 「かど」処理していない
                    {
                        minus1bIndex = i;
                        break;
                    }
                }

                if (minus1bIndex == -1) // 空きがない ー＞追加する
                {
                    body.Add(st);
                    pending.Add(true);
                }
                else // 空きがある ー＞空きに入れる
                {
                    body[minus1bIndex] = st;
                    pending[minus1bIndex] = true;
                }
                
            }

            // 初めてか、「かど」動いていない場合は--> カレットポインターの更新
            // ----------------------------------------------
            if (currentIndex < 0)
                currentIndex = 0;
        }

        /// <summary>
        /// Scans forward from currentIndex, then wraps to the slots before it. Example: push a, b
        /// and c, and pop gives a; push d reuses slot 0; the next pops give b, c and then d through
        /// the wrap-around.
        /// </summary>
        public string pop() // 今のStringを処理する処理場　
        {
            // カレットポイントは空きの時
            // --------------------------
            if (currentIndex < 0)
                return "";

            string st = "";

            // カレントポイントからで空きを見る
            // ---------------------------------
            for (int i = currentIndex; i < body.Count; i++)
            {
                if (pending[i])
                {
                    st = body[i];
                    pending[i] = false; // 「かど」処理した
                    currentIndex = i+1;
                    return st;
                }
            }
            if (st == "")
            for (int i = 0; i < currentIndex; i++)
            {
                if (pending[i])
                {
                    st = body[i];
                    pending[i] = false;
                    currentIndex = i + 1;
                    return st;
                }
            }

            // 検出されない－＞全て処理完了した
            // ---------------------------------
            currentIndex = -1;
            // Resetting here lets the next push start again at slot 0.
            body.Clear();
            pending.Clear(); 

            return "";
        }
    }
}
