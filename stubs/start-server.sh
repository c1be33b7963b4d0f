#!/usr/bin/env bash
# Starts the stand-in database server: Debian's MariaDB, in place of SQL Server, after installing
# what TCArchive needs here and lacks (Mono, Xvfb, MariaDB). It also creates the database master,
# which SQL Server always has and where Create Database starts.
set -e
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null || ! command -v mariadb >/dev/null; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete xvfb mariadb-server
fi
service mariadb start >/dev/null
mariadb -e "CREATE DATABASE IF NOT EXISTS master"
