#!/bin/sh
# Stand-in for a web browser: writes the URL it was given to $BROWSER_LOG (default /tmp/browser-stand-in.txt).
echo "$1" >> "${BROWSER_LOG:-/tmp/browser-stand-in.txt}"
