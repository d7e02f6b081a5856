#!/bin/bash
# Starts the program against the local MariaDB (DSN lobster, user lobster, password lobster).
source "$(dirname "$0")/setup.sh"
mono src/bin/Debug/net48/App.exe
