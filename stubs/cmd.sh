#!/bin/sh
# Stand-in of Windows' command interpreter (ComSpec), which the add-in asks to open the Sound panel.
# Run as "ComSpec /c<command>": reports on standard error the panel it was asked to open, exits 0.
echo "cmd stand-in: asked to open ${*#/c}" >&2
