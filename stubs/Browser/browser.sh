#!/bin/sh
# Browser stand-in: the desktop's web browser, which this machine lacks. `make build` places a copy
# in stubs/Browser/bin/ under the name of each address the program opens, where
# Mono's Process.Start runs it from PATH as <that directory>/<address>; it reports the address it
# was asked to open, and ends.
echo "Browser stand-in: ${0##*/bin/}"
