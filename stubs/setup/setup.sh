#!/bin/sh
# Stand-in for the product's installer (setup.exe): the start command lays it beside the launcher as
# "32-Bit/setup.exe" and "64-Bit/setup.exe"; it only says which one was started.
echo "setup stand-in started: $0"
