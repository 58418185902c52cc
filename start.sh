#!/bin/sh
# Starts the program built by `dotnet build src -c Release`, from stubs/ (where the default
# DSOParameter.ini lies), with a font that Form1's layout fits.
root=$(cd "$(dirname "$0")" && pwd)
cd "$root/stubs" || exit 1
FONTCONFIG_FILE="$root/fonts.conf" exec mono "$root/src/bin/Release/net48/DSOSDK_VB2008.exe"
