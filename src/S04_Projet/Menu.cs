/*
 * Draws a vertical console menu at the given offset and lets the user move a ">>" marker with the
 * arrow keys, returning the chosen index on Enter. Each key press rewrites only the marker cells
 * of the old and new rows.
 */
using System;

namespace S04_Projet
{
    class Menu
    {
        string[] menuItems;

        public Menu(string[] menuItems)
        {
            this.menuItems = menuItems;
        }

        public int ShowMenu(int xOffset, int yOffset)
        {
            int selectedIndex = 0;

            Console.SetCursorPosition(xOffset, yOffset);

            //Display Menu Items

            for (int x = 0; x < menuItems.Length; x++)
            {
                Console.SetCursorPosition(xOffset, yOffset + x);
                // Unselected rows get three spaces so every item's text starts in the same column.
                Console.WriteLine((selectedIndex == x ? ">> " : "   ") + menuItems[x]);
            }

            //Selection

            ConsoleKeyInfo ckey;

            do
            {
                // The key is not echoed, so no character lands beside the marker.
                ckey = Console.ReadKey(true);

                Console.SetCursorPosition(xOffset, yOffset + selectedIndex);
                // Two spaces are enough to clear the marker, because the third prefix character is
                // already a space.
                Console.Write("  ");

                if (ckey.Key == ConsoleKey.DownArrow)
                {
                    selectedIndex++;
                    // Wraps around: with three items, Down from index 2 gives 3, which resets to
                    // 0.
                    if (selectedIndex == menuItems.Length) selectedIndex = 0;
                }
                else if (ckey.Key == ConsoleKey.UpArrow)
                {
                    selectedIndex--;
                    if (selectedIndex == -1) selectedIndex = menuItems.Length - 1;
                }

                Console.SetCursorPosition(xOffset, yOffset + selectedIndex);
                Console.Write(">>");
            } while (ckey.Key != ConsoleKey.Escape && ckey.Key != ConsoleKey.Enter);

            // Escape ends the whole process with code 0, so callers only ever receive an Enter
            // selection.
            if (ckey.Key == ConsoleKey.Escape) Environment.Exit(0);
            return selectedIndex;
        }
    }
}
